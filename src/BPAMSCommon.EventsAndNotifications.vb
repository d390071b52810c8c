Imports System.Xml
Imports System.Xml.XPath.XPathExpression
Imports FarPoint.Web.Spread.Model
Imports FarPoint.Web.Spread
Imports System.Data
Imports System.Data.SqlClient
Imports CSWorkFlow
Imports seConfigBPAMS
Imports seConfigBPAMS.Config_Session
Imports seCommon
Imports seDataAccess
Imports HRMS
Imports System.Transactions

Partial Public Class BPAMSCommon


#Region "Enum"

    Public Enum enSendProposal
        ''' <summary>
        ''' Return Cell Flow
        ''' </summary>
        ''' <remarks></remarks>
        iReturn = 1
        ''' <summary>
        ''' Send Cell Flow
        ''' </summary>
        ''' <remarks></remarks>
        iSend = 2
    End Enum

#End Region

    ''' <summary>
    ''' Save Event Record of Mview and DCR
    ''' </summary>
    ''' <param name="piMessageId"></param>
    ''' <param name="piCurrentFlowId"></param>
    ''' <param name="piDraftmanId"></param>
    ''' <param name="psRemarks"></param>
    ''' <param name="piEventId"></param>
    ''' <param name="piLevelID"></param>
    ''' <param name="piStatusID"></param>
    ''' <remarks></remarks>
    Public Shared Sub SaveEventRecord(ByVal piMessageId As Integer, _
                                      ByVal piCurrentFlowId As Integer, _
                                      ByVal piDraftmanId As Integer, _
                                      ByVal psRemarks As String, _
                                      ByVal piEventId As Integer, _
                                      ByVal piLevelID As Integer, _
                                      ByVal piStatusID As Integer, _
                                      ByVal piMachineID As Integer, _
                                      Optional ByVal iFlowType As Integer = CSWorkFlow.VFlow.enFlowType.Normal)


        ' Any exception is passed on to the caller. Nothing here rolls
        ' back, so if a later step fails, updates already written (current flow, old target) stay
        ' written.
        Try
            Dim vRecordFlow As New VRecordFlow()
            Dim al As New ArrayList()
            Dim NewFlowId As Integer
            'declare FlowOrder and FlowGroup variables
            Dim mFlowOrder, mFlowGroup As Integer
            'For first time forwarding only, we need not save event, flow record
            Dim bSaveEvent As Boolean = True

            'create object of our public class and populate it
            'pass flowid which requires to be receeive
            Dim mCurFlow As New VRecordFlow(piCurrentFlowId)
            ' When the current flow already carries this event as its ActionType, no new flow is
            ' created and the current flow is not updated. The new target below is attached to
            ' piCurrentFlowId itself, so repeating the same event adds targets to one flow instead
            ' of chaining flows.
            If mCurFlow.ActionType = piEventId Then
                bSaveEvent = False
            End If
            'get flow order nad flow group 
            mFlowOrder = mCurFlow.FlowOrder
            mFlowGroup = mCurFlow.FlowGroup

            'set OutwardDate for existing flow
            mCurFlow.OutwardDate = Now

            'To check the inward flow status
            'if status is rejected then don't change the status
            'because even if the status of flow will still remain as rejected for outward flow
            'if status is rejoinder sent (which is alway parallel flow), then
            'here the status will remain only for last target's flow else we can say the 
            'status at which the last target like Director/NOD will the sender
            'and Desk or Report section as a responder will get flow as open status
            'As such in case of rejoinder sending & we don't need to change the status
            If (mCurFlow.FlowStatus = VFlow.Flow_Status.Rejected) Then
                ' Rejected and RejoinderSent are written back unchanged. Every other inward status
                ' becomes Pending.
                mCurFlow.FlowStatus = VFlow.Flow_Status.Rejected
            ElseIf (mCurFlow.FlowStatus <> VFlow.Flow_Status.RejoinderSent) Then
                'update flow status to serve for existing flow-send back to draftman 
                'use sending status as flow status (just to understand) actually its inward flow status
                mCurFlow.FlowStatus = VFlow.Flow_Status.Pending
            ElseIf (mCurFlow.FlowStatus = VFlow.Flow_Status.RejoinderSent) Then
                mCurFlow.FlowStatus = VFlow.Flow_Status.RejoinderSent
            End If
            'Don't update for normal flow or multiple target
            If bSaveEvent Then mCurFlow.Update()

            mCurFlow = Nothing

            Dim vrTarget As New VRecordFlowTarget()

            'make existing flow inactive for all comments
            Dim maxFlowTargetId = VRecordFlowTarget.GetMaxID(piCurrentFlowId, -1)
            ' GetMaxID picks only the highest target id for the flow, so only the latest target is
            ' closed. Earlier targets of the same flow keep their ResponderActive value.
            Dim mRftOld As New VRecordFlowTarget(maxFlowTargetId)

            'set responder active to be false for existing flow

            With mRftOld
                ' This runs whether or not bSaveEvent is set, so the latest old target always
                ' moves to 4 while the target created below starts at 1.
                .ResponderActive = 4
                .SentDate = Now
                .Update()
            End With

            If bSaveEvent Then
                'create object for the flow and set inwardmail parameters
                With vRecordFlow
                    'set message id for relating to file
                    .RecId = piMessageId
                    'set the flow order and flow group
                    .FlowOrder = mFlowOrder
                    .FlowGroup = mFlowGroup
                    'set the remarks
                    .Remarks = psRemarks
                    'set inward date as current date
                    .InwardDate = Now
                    'set sender class as Euthority
                    .MsgFlowSrcClsId = VFlow.enFlowByClass.Euthority
                    ' Sender post and designation come from the session, so this needs a logged-in
                    ' session with both keys set.
                    .MsgFlowSrcId = Config_Session.SessionValue(Config_Session.enConfigKeys.CurrentPostID)
                    .MsgFlowSrcPostId = Config_Session.SessionValue(Config_Session.enConfigKeys.CurrentDesignationID)

                    'target will always be logged in hno of user
                    .PrevFlowId = piCurrentFlowId

                    'create object of Current Vflow in order to get flow sequence no of existing flow
                    Dim mVrfOldFlow As New VRecordFlow(piCurrentFlowId)

                    'now set flow status, flow sequence no and fo type
                    'FlowStatus of new flow shall be again as opened.
                    .FlowStatus = VFlow.Flow_Status.Open
                    ' Sequence continues from the flow being left, e.g. old FlowSequenceNo 4 gives
                    ' 5.
                    .FlowSequenceNo = mVrfOldFlow.FlowSequenceNo + 1

                    'set the action type as flow type    
                    .ActionType = piEventId

                    .FlowType = iFlowType

                    'create new flow with the record
                    .Create()

                    'get the new flow id created, which can be used to relate it to target
                    NewFlowId = .FlowId
                End With
                mRftOld = Nothing
            Else
                ' No new flow in this branch, so the target links to the existing flow.
                NewFlowId = piCurrentFlowId
            End If
            'now relate this new flow with the target
            Dim mVrfTarget As New VRecordFlowTarget()

            'now set the variables for the target
            With mVrfTarget
                'the target has following parameters
                .RecId = piMessageId
                .FlowId = NewFlowId
                'its sending being made to EO
                .TargetClsId = VFlowTarget.enTargetClass.Eoffice
                .TargetSubClsId = VFlowTarget.enTargetSubClass.Posting_Wise
                'while sending we must set the target
                .TargetId = piDraftmanId
                ' TargetPostId is the sender's own session designation. Only TargetId identifies
                ' the draftman.
                .TargetPostId = Config_Session.SessionValue(Config_Session.enConfigKeys.CurrentDesignationID)
                .TargetType = piLevelID
                .ReceivedDate = Now
                .MachineDetailsID = piMachineID
                .Remarks = psRemarks
                'responder active will be true for new flow record
                .ResponderActive = 1
                .ScrutinyStatus = piStatusID

                'create the new target for the new flow
                .Create()
            End With
            vRecordFlow = Nothing
            mVrfTarget = Nothing

        Catch ex As Exception
            Throw
        End Try


    End Sub

    ''' <summary>
    ''' Send and return DCR to Cell Flow.
    ''' </summary>
    ''' <param name="iSendProposal"></param>
    ''' <param name="piMessageId"></param>
    ''' <param name="piFlowId"></param>
    ''' <param name="psPostExpertId"></param>
    ''' <param name="piNxtPrvDesignation"></param>
    ''' <param name="piScrutinyStatus"></param>
    ''' <param name="piStageDCRCellLevelCode"></param>
    ''' <param name="pstxtRemarks"></param>
    ''' <param name="pbFlowGroupIncrement"></param>
    ''' <remarks></remarks>
    Public Shared Sub sendReturnDCRCellFlow(ByVal iSendProposal As enSendProposal, _
                                       ByVal piMessageId As Integer, _
                                       ByVal piFlowId As Integer, _
                                       ByVal psPostExpertId As String, _
                                       ByVal piNxtPrvDesignation As Integer, _
                                       ByVal piScrutinyStatus As Integer, _
                                       ByVal piStageDCRCellLevelCode As Integer, _
                                       ByVal pstxtRemarks As String, _
                                       ByVal pbFlowGroupIncrement As Boolean, _
                                       Optional ByVal iMsgFlowSrcId As Integer = -1, _
                                       Optional ByVal iMsgFlowSrcPostId As Integer = -1, _
                                       Optional ByVal iMsgFlowStatus As Integer = -1, _
                                       Optional ByVal iLanguageType As Integer = CSWorkFlow.VFlow.enLanguageType.English)

        ' Records one send or return step in the DCR cell flow. It closes the current flow and its
        ' latest target, then creates a new DCRCellFlow record and one target for it. Errors are
        ' passed on to the caller by the Catch below.
        Dim tempArr() As String
        Try
            Dim vRecordFlow As New VRecordFlow()
            Dim al As New ArrayList()
            Dim NewFlowId As Integer, mPostId As Integer, mUserId As Integer
            Dim mFlowOrder, mFlowGroup As Integer


            'create object of our public class and populate it
            'pass flowid which requires to be receeive
            Dim mCurFlow As New VRecordFlow(piFlowId)

            'get flow order nad flow group 
            mFlowOrder = mCurFlow.FlowOrder
            mFlowGroup = mCurFlow.FlowGroup

            'set OutwardDate for existing flow
            mCurFlow.OutwardDate = Now

            'update flow status to serve for existing flow-send back to draftman 
            'use sending status as flow status (just to understand) actually its inward flow status
            If (mCurFlow.FlowStatus = VFlow.Flow_Status.Rejected) Then
                mCurFlow.FlowStatus = VFlow.Flow_Status.Rejected
            ElseIf (mCurFlow.FlowStatus <> VFlow.Flow_Status.RejoinderSent) Then
                'To check the inward flow status
                'if status is rejected then don't change the status
                'because even if the status of flow will still remain as rejected for outward flow
                'if status is rejoinder sent (which is alway parallel flow), then
                'here the status will remain only for last target's flow else we can say the 
                'status at which the last target like Director/NOD will the sender
                'and Desk or Report section as a responder will get flow as open status
                'As such in case of rejoinder sending & we don't need to change the status
                mCurFlow.FlowStatus = VFlow.Flow_Status.Pending
            ElseIf (mCurFlow.FlowStatus = VFlow.Flow_Status.RejoinderSent) Then
                mCurFlow.FlowStatus = VFlow.Flow_Status.RejoinderSent
            End If

            ' Unlike SaveEventRecord, the current flow is always updated here because every call
            ' creates a new flow.
            mCurFlow.Update()
            mCurFlow = Nothing

            Dim vrTarget As New VRecordFlowTarget()

            'get the new flowid for this flow-also its target
            Dim maxFlowTargetId = VRecordFlowTarget.GetMaxID(piFlowId, -1)
            'make existing flow inactive for all comments
            Dim mRftOld As New VRecordFlowTarget(maxFlowTargetId)

            'set responder active to be false for existing flow
            With mRftOld
                .ResponderActive = 4
                .Update()
            End With


            ' psPostExpertId must be "post-user", e.g. "12-345" gives mPostId 12 and mUserId 345.
            ' Without a dash, tempArr(1) throws after the old flow and target are already updated,
            ' and the Catch passes it on.
            tempArr = Split(psPostExpertId, "-")
            mPostId = CInt(tempArr(0))
            mUserId = CInt(tempArr(1)) 'here tempArr(1)= eperson ID
            'create object for the flow and set inwardmail parameters
            With vRecordFlow
                'set message id for relating to file
                .RecId = piMessageId
                'set the flow order and flow group
                .FlowOrder = mFlowOrder
                ' With the increment the new flow starts the next group, e.g. group 3 becomes 4.
                ' Otherwise it stays in group 3.
                If pbFlowGroupIncrement Then
                    'increment group by 1                    
                    .FlowGroup = mFlowGroup + 1
                Else
                    .FlowGroup = mFlowGroup
                End If
                'set the remarks
                .Remarks = pstxtRemarks.Trim()
                'set inward date as current date
                .InwardDate = Now
                'set sender class as Euthority
                .MsgFlowSrcClsId = VFlow.enFlowByClass.Euthority

                ' -1 means "not given", so the session post is used. Any other value is taken as
                ' the sender.
                If iMsgFlowSrcId = -1 Then
                    .MsgFlowSrcId = Config_Session.SessionValue(Config_Session.enConfigKeys.CurrentPostID)
                Else
                    .MsgFlowSrcId = iMsgFlowSrcId 'and here iMsgFlowSrcId= UserId
                End If

                ' Same -1 rule for the sender designation.
                If iMsgFlowSrcPostId = -1 Then
                    .MsgFlowSrcPostId = Config_Session.SessionValue(Config_Session.enConfigKeys.CurrentDesignationID)
                Else
                    .MsgFlowSrcPostId = iMsgFlowSrcPostId
                End If
                'target will always be logged in hno of user
                .PrevFlowId = piFlowId

                'create object of Current Vflow in order to get flow sequence no of existing flow
                Dim mVrfOldFlow As New VRecordFlow(piFlowId)

                'now set flow status, flow sequence no and fo type
                If iSendProposal = enSendProposal.iReturn Then
                    .FlowStatus = VFlow.Flow_Status.Return
                    'If target is send outward flow then status is set in flow record

                    If Not iMsgFlowStatus = -1 Then
                        .FlowStatus = iMsgFlowStatus
                    End If
                    ' Returning steps the sequence back, e.g. 4 gives 3. Sending steps it forward,
                    ' e.g. 4 gives 5.
                    .FlowSequenceNo = mVrfOldFlow.FlowSequenceNo - 1
                    'For showing prev designation name in to field of FrontDeskOperator Inbox
                    .TargetDesignationID = piNxtPrvDesignation
                ElseIf iSendProposal = enSendProposal.iSend Then
                    .FlowStatus = VFlow.Flow_Status.Open
                    'If target is send outward flow then status is set in flow record
                    If Not iMsgFlowStatus = -1 Then
                        .FlowStatus = iMsgFlowStatus
                    End If

                    .FlowSequenceNo = mVrfOldFlow.FlowSequenceNo + 1
                    'For showing prev designation name in to field of FrontDeskOperator Inbox
                    .TargetDesignationID = piNxtPrvDesignation
                End If
                ' Only English, Hindi and Bilingual are copied. Any other value leaves
                ' LanguageType at its default.
                If iLanguageType = VFlow.enLanguageType.English Then
                    .LanguageType = VFlow.enLanguageType.English
                ElseIf iLanguageType = VFlow.enLanguageType.Hindi Then
                    .LanguageType = VFlow.enLanguageType.Hindi
                ElseIf iLanguageType = VFlow.enLanguageType.Bilingual Then
                    .LanguageType = VFlow.enLanguageType.Bilingual
                End If

                .ActionType = piStageDCRCellLevelCode

                ' DCR can flow in Cell Flow!! :-)
                .FlowType = VFlow.enFlowType.DCRCellFlow

                'create new flow with the record
                .Create()

                'get the new flow id created, which can be used to relate it to target
                NewFlowId = .FlowId
            End With

            'now relate this new flow with the target
            Dim mVrfTarget As New VRecordFlowTarget()

            'now set the variables for the target
            With mVrfTarget
                'the target has following parameters
                .RecId = piMessageId
                .FlowId = NewFlowId
                .TargetClsId = VFlowTarget.enTargetClass.Eoffice
                .TargetSubClsId = VFlowTarget.enTargetSubClass.Posting_Wise 'use post wise target - onwards Jan 2009
                .TargetId = mUserId
                .TargetPostId = mPostId
                ' Target type is fixed at 1 here, whereas SaveEventRecord takes it from piLevelID.
                .TargetType = 1 'to set for privare target-as no group
                .SentDate = Now
                'responder active will be true for new flow record
                .ResponderActive = 1
                .ScrutinyStatus = piScrutinyStatus

                'create the new target for the new flow
                .Create()
            End With

            mRftOld = Nothing
            vRecordFlow = Nothing
            mVrfTarget = Nothing

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Return True if ID exists in array else False
    ''' </summary>
    ''' <param name="sIDForCheck"></param>
    ''' <param name="sIDsFromCheck"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function checkIDAvailable(ByVal sIDForCheck As String, ByVal sIDsFromCheck As String) As Boolean
        ' sIDsFromCheck must not be Nothing, or ToString throws. Split always returns at least one
        ' element, so an empty list yields one empty entry and sIDForCheck "" returns True.
        Dim sIDsList As String = sIDsFromCheck.ToString()
        Dim separator As Char() = New Char(0) {","c}
        Dim arrsIDsFromCheck() As String = sIDsList.Split(separator)

        Dim i As Integer

        checkIDAvailable = False

        If arrsIDsFromCheck.Length > 0 Then
            For i = 0 To arrsIDsFromCheck.Length - 1
                ' Exact, case-sensitive match with no trimming. Checking "2" against "1, 2"
                ' returns False because the element is " 2".
                If sIDForCheck = arrsIDsFromCheck(i) Then
                    checkIDAvailable = True
                    Exit For
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Send Notificaton(SMS & Mail) to Consultant,Owner,other  by Notification code 
    ''' </summary>
    ''' <param name="iID">Event ID or Notification code</param>
    ''' <param name="sFileNo">Proposal File No</param>
    ''' <param name="sDate">User Date if used (PostApprovalOEModification,EOfficeReminder)</param>
    ''' <param name="sAmount">User Amount if used (PostApprovalOEModification,ProposalReceived,Notice Amount)</param>
    ''' <param name="sOther">User sOther if used (PostApprovalOEModification)</param>
    ''' <remarks></remarks>
    Public Shared Sub sendNotificationByXML(ByVal iID As Integer, _
                           ByVal sFileNo As String, _
                           Optional ByVal sDate As String = "", _
                           Optional ByVal sAmount As String = "", _
                           Optional ByVal sOther As String = "", _
                           Optional ByVal sConsultantMobile As String = "", _
                           Optional ByVal sOwnerMobile As String = "", _
                           Optional ByVal sOtherMobile As String = "", _
                           Optional ByVal sConsultantMAIL As String = "", _
                           Optional ByVal sOwnerMAIL As String = "", _
                           Optional ByVal sOtherMAIL As String = "", _
                           Optional ByVal sAdditionalInfo As String = "", _
                           Optional ByVal iProposalID As Long = 0)


        ' Looks up every PageEvent whose ID equals iID in Notification.xml. It builds SMS and mail
        ' text from the attributes and sends to consultant, owner and other as allowed by that
        ' element.
        Dim sSMSMsg As String
        Dim sMAILMsg As String
        Dim sMAILSub As String
        Dim bSendToConsultant, bSendToOwner, bSendToOther As Boolean

        Dim mFnCom As fnCommon
        Dim doc As XPath.XPathDocument

        ' Val returns 0 for a missing or non-numeric ConfigOption. In that case the file is read
        ' from the per-organisation folder named by OrgShortName, otherwise from the config root.
        If Val(seConfigBPAMS.Config_Session.GetConfigAPPValue("ConfigOption")) > 0 Then
            doc = New XPath.XPathDocument(ORGConfigPhysicalPath() + "\Notification.xml")
        Else
            doc = New XPath.XPathDocument(ORGConfigPhysicalPath() + "\" + GetConfigAPPValue("OrgShortName") + "\Notification.xml")
        End If

        Dim nav As XPath.XPathNavigator = doc.CreateNavigator()

        Dim nsmgr As New System.Xml.XmlNamespaceManager(nav.NameTable)

        Dim sFilePath As String = ""

        ' Retrieve actual module path or procedures path based on flag
        Dim expr As XPath.XPathExpression
        ' All matching PageEvent elements are handled, not just the first, so two elements with
        ' the same ID send twice.
        expr = nav.Compile("Notification/PageEvent")

        Dim Iterator As XPath.XPathNodeIterator = nav.Select(expr)
        Dim sXMLNotificationCode As String = ""

        bSendToConsultant = True
        bSendToOwner = True
        bSendToOther = True
        Dim sNotificationCode As String = ""

        While Iterator.MoveNext()
            'Check for a particular value
            If Val(Iterator.Current.GetAttribute("ID", nsmgr.DefaultNamespace)) = iID Then
                mFnCom = New fnCommon

                ' Flags reset for each match. Only a literal "no" (any case) turns a recipient
                ' off. A missing attribute or any other value keeps it on.
                bSendToConsultant = True
                bSendToOwner = True
                bSendToOther = True
                Try
                    If Convert.ToString(Iterator.Current.GetAttribute("SendToConsultant", nsmgr.DefaultNamespace)).ToLower() = "no" Then
                        bSendToConsultant = False
                    ElseIf Convert.ToString(Iterator.Current.GetAttribute("SendToConsultant", nsmgr.DefaultNamespace)).ToLower() = "yes" Then
                        bSendToConsultant = True
                    End If
                    If Convert.ToString(Iterator.Current.GetAttribute("SendToOwner", nsmgr.DefaultNamespace)).ToLower() = "no" Then
                        bSendToOwner = False
                    ElseIf Convert.ToString(Iterator.Current.GetAttribute("SendToOwner", nsmgr.DefaultNamespace)).ToLower() = "yes" Then
                        bSendToOwner = True
                    End If
                    If Convert.ToString(Iterator.Current.GetAttribute("SendToOther", nsmgr.DefaultNamespace)).ToLower() = "no" Then
                        bSendToOther = False
                    ElseIf Convert.ToString(Iterator.Current.GetAttribute("SendToOther", nsmgr.DefaultNamespace)).ToLower() = "yes" Then
                        bSendToOther = True
                    End If

                Catch ex As Exception

                End Try
                Dim sSingleSendByAddChar As String = ""
                ' A non-empty sendSingleByAddChar sends one SMS call with all numbers joined by
                ' it, e.g. "," gives "9876543210,9123456789". Empty means one call per recipient.
                If GetConfigValue("sendSingleByAddChar") <> "" Then
                    sSingleSendByAddChar = seConfigBPAMS.Config_Session.GetConfigValue("sendSingleByAddChar")
                End If


                Try
                    sXMLNotificationCode = ""
                    sNotificationCode = ""
                    ' The code is lower-cased before being passed on. A missing attribute gives
                    ' "".
                    sXMLNotificationCode = Convert.ToString(Iterator.Current.GetAttribute("NotificationCode", nsmgr.DefaultNamespace)).ToLower()

                    If sXMLNotificationCode <> "" Then
                        sNotificationCode = sXMLNotificationCode
                    End If
                Catch ex As Exception
                    sNotificationCode = ""
                End Try


                If Convert.ToString(Iterator.Current.GetAttribute("SMSSEND", nsmgr.DefaultNamespace)).ToLower() = "yes" Then
                    sSMSMsg = Convert.ToString(Iterator.Current.GetAttribute("SMSMSG", nsmgr.DefaultNamespace)).Trim()
                    ' Replacements run in order, so a file number that itself contains a later
                    ' token such as $DATE$ is substituted too. Tokens are matched
                    ' case-sensitively.
                    sSMSMsg = Replace(Replace(Replace(Replace(Replace(sSMSMsg, "$NO$", sFileNo), "$DATE$", sDate), "$AMOUNT$", sAmount), "$OTHER$", sOther), "$ADDITIONALINFO$", sAdditionalInfo)

                    ' A message that is empty after substitution sends nothing, even with
                    ' SMSSEND="yes".
                    If sSMSMsg <> "" Then
                        If sSingleSendByAddChar <> "" Then

                            Dim sSMSNo As String = ""
                            If bSendToConsultant Then
                                ' Val must exceed 99999, so non-numeric text (0) and short values
                                ' like "12345" are skipped while "9876543210" passes.
                                If (sConsultantMobile <> "") And Val(sConsultantMobile) > 99999 Then
                                    sSMSNo = sConsultantMobile
                                End If
                            End If

                            If bSendToOwner Then
                                If (sOwnerMobile <> "") And Val(sOwnerMobile) > 99999 Then
                                    If sSMSNo <> "" Then
                                        sSMSNo &= sSingleSendByAddChar & sOwnerMobile
                                    Else
                                        sSMSNo = sOwnerMobile
                                    End If

                                End If
                            End If

                            If bSendToOther Then
                                If (sOtherMobile <> "") And Val(sOtherMobile) > 99999 Then
                                    If sSMSNo <> "" Then
                                        sSMSNo &= sSingleSendByAddChar & sOtherMobile
                                    Else
                                        sSMSNo = sOtherMobile
                                    End If

                                End If
                            End If

                            If sSMSNo <> "" Then
                                ' Mode 1 is used with a mobile number and SMS text, and mode 2
                                ' with an address, subject and body.
                                mFnCom.SentNotification(sSMSNo, sSMSMsg, "", "", "", 1, "", "", sNotificationCode, iProposalID)
                            End If

                        Else

                            If bSendToConsultant Then
                                If (sConsultantMobile <> "") And Val(sConsultantMobile) > 99999 Then
                                    mFnCom.SentNotification(sConsultantMobile, sSMSMsg, "", "", "", 1, "", "", sNotificationCode, iProposalID)
                                End If
                            End If

                            If bSendToOwner Then
                                If (sOwnerMobile <> "") And Val(sOwnerMobile) > 99999 Then
                                    mFnCom.SentNotification(sOwnerMobile, sSMSMsg, "", "", "", 1, "", "", sNotificationCode, iProposalID)
                                End If
                            End If

                            If bSendToOther Then
                                If (sOtherMobile <> "") And Val(sOtherMobile) > 99999 Then
                                    ' Both the per-recipient and combined paths pass iProposalID
                                    ' for all numbers.
                                    mFnCom.SentNotification(sOtherMobile, sSMSMsg, "", "", "", 1, "", "", sNotificationCode, iProposalID)
                                End If
                            End If


                        End If
                    End If
                End If

                If Convert.ToString(Iterator.Current.GetAttribute("MAILSEND", nsmgr.DefaultNamespace)).ToLower() = "yes" Then
                    sMAILSub = Convert.ToString(Iterator.Current.GetAttribute("MAILSUB", nsmgr.DefaultNamespace)).Trim()
                    sMAILMsg = Convert.ToString(Iterator.Current.GetAttribute("MAILBODY", nsmgr.DefaultNamespace)).Trim()
                    sMAILSub = Replace(Replace(Replace(Replace(Replace(sMAILSub, "$NO$", sFileNo), "$DATE$", sDate), "$AMOUNT$", sAmount), "$OTHER$", sOther), "$ADDITIONALINFO$", sAdditionalInfo)
                    sMAILMsg = Replace(Replace(Replace(Replace(Replace(sMAILMsg, "$NO$", sFileNo), "$DATE$", sDate), "$AMOUNT$", sAmount), "$OTHER$", sOther), "$ADDITIONALINFO$", sAdditionalInfo)

                    ' Subject and body must both be non-empty after substitution, or no mail goes
                    ' to anyone.
                    If sMAILSub <> "" And sMAILMsg <> "" Then
                        If bSendToConsultant Then
                            ' Mail addresses get only a blank check, with no format test.
                            If Trim(sConsultantMAIL) <> "" Then
                                mFnCom.SentNotification("", "", sConsultantMAIL, sMAILSub, sMAILMsg, 2, "", "", sNotificationCode, iProposalID)
                            End If
                        End If

                        If bSendToOwner Then
                            If Trim(sOwnerMAIL) <> "" Then
                                mFnCom.SentNotification("", "", sOwnerMAIL, sMAILSub, sMAILMsg, 2, "", "", sNotificationCode, iProposalID)
                            End If
                        End If

                        If bSendToOther Then
                            If Trim(sOtherMAIL) <> "" Then
                                mFnCom.SentNotification("", "", sOtherMAIL, sMAILSub, sMAILMsg, 2, "", "", sNotificationCode, iProposalID)
                            End If
                        End If
                    End If
                End If
            End If
        End While
    End Sub

    ''' <summary>
    ''' Set Document Checklist properties.
    ''' </summary>
    ''' <param name="document"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SetDocumentChecklistProperty(ByVal document As DocumentChecklist) As Object

        ' The checklist file is chosen by the session SearchType folder. The document is opened
        ' outside the Try, so a missing or malformed file throws to the caller, while errors while
        ' reading attributes are swallowed.
        Dim sFilePath As String = ORGConfigPhysicalPath() & "\" & Config_Session.SessionValue(Config_Session.enConfigKeys.SearchType) & "\DocumentChecklist.xml"

        ' Read XML masters
        Dim doc As XPath.XPathDocument = New XPath.XPathDocument(sFilePath)

        Try
            Dim nav As XPath.XPathNavigator = doc.CreateNavigator()
            Dim nsmgr As New System.Xml.XmlNamespaceManager(nav.NameTable)

            ' Retrieve actual module path or procedures path based on flag
            Dim expr As XPath.XPathExpression
            expr = nav.Compile("Documents/ITEM")

            Dim Iterator As XPath.XPathNodeIterator = nav.Select(expr)

            While Iterator.MoveNext()
                'Check for a particular value
                If document.ID = Iterator.Current.GetAttribute("ID", nsmgr.DefaultNamespace).ToString() Then
                    document.VisibleColumn = Iterator.Current.GetAttribute("VisibleColumn", nsmgr.DefaultNamespace).ToString()
                    document.cssClassTable = Iterator.Current.GetAttribute("cssClassTable", nsmgr.DefaultNamespace).ToString()
                    document.DeptID = Iterator.Current.GetAttribute("DeptID", nsmgr.DefaultNamespace).ToString()
                    ' CBool and CInt throw on a missing or non-boolean/non-numeric attribute. The
                    ' properties set above that point keep their new values and the rest keep
                    ' their old ones.
                    document.VisibleCheckBox = CBool(Iterator.Current.GetAttribute("VisibleCheckBox", nsmgr.DefaultNamespace).ToString())
                    document.DocumentType = CInt(Iterator.Current.GetAttribute("DocumentType", nsmgr.DefaultNamespace).ToString())
                    document.GridHeight = Iterator.Current.GetAttribute("GridHeight", nsmgr.DefaultNamespace).ToString()
                    document.DisableColumn = Iterator.Current.GetAttribute("DisableColumn", nsmgr.DefaultNamespace).ToString()
                End If
            End While

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' ConvertXMLString
    ''' </summary>
    ''' <param name="sValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertXMLString(ByVal sValue As String) As String
        ' Single quotes are removed rather than escaped, e.g. "Owner's" becomes "Owners". A
        ' Nothing value throws.
        Return sValue.Replace("'", "")
    End Function

End Class
