' Provides a SOAP client for a remote service that encrypts and decrypts a string value with a
' key, and a class that gathers plot details and writes them into an existing XML file. The client
' offers each operation three ways: as a blocking call, as a Begin/End pair, and as an Async call
' whose completion is raised through a typed event. PlotDetails_XML keeps one string per plot
' field, and its set methods fill a field only while it is still empty, so values assigned through
' the properties beforehand take precedence over looked-up ones. The AddPlotDetailsNode overloads
' load the file, fill the fields, write each field into the first element with that tag, and save
' over the same path.
Imports System.Threading
Imports Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml
Imports RALNETEC.BPAMS

''' <summary>
''' Sends document/literal wrapped SOAP requests over HTTP through the base class. An instance holds
''' its target Url and tracks its own pending asynchronous operations.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.Web.Services.WebServiceBindingAttribute(Name:="AutoDCR_IntegrationSoap", [Namespace]:="http://tempuri.org/"), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class AutoDCR_Integration
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

    ''' <summary>
    ''' Created on the first EncryptValueAsync call and reused for later calls, so all of them share
    ''' one completion callback.
    ''' </summary>
    Private EncryptValueOperationCompleted As System.Threading.SendOrPostCallback

    Private DecryptValueOperationCompleted As System.Threading.SendOrPostCallback

    ''' <summary>
    ''' The Url is built once from the configured server path, so an instance keeps pointing at the
    ''' same server even if that setting changes later.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.Url = seConfigBPAMS.Config_Session.ServerPath & "/BPAMSWebService/AutoDCR_Integration.asmx"
    End Sub

    Public Event EncryptValueCompleted As EncryptValueCompletedEventHandler

    Public Event DecryptValueCompleted As DecryptValueCompletedEventHandler

    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EncryptValue", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function EncryptValue(ByVal sValue As String, ByVal sKey As String) As String
        Dim results() As Object = Me.Invoke("EncryptValue", New Object() {sValue, sKey})
        Return CType(results(0), String)
    End Function

    ''' <summary>
    ''' The IAsyncResult returned here must be passed to EndEncryptValue, which waits for completion
    ''' and rethrows any failure of the call.
    ''' </summary>
    Public Function BeginEncryptValue(ByVal sValue As String, ByVal sKey As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("EncryptValue", New Object() {sValue, sKey}, callback, asyncState)
    End Function

    Public Function EndEncryptValue(ByVal asyncResult As System.IAsyncResult) As String
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), String)
    End Function

    ''' <summary>
    ''' Passes Nothing as the user state, so the completed event cannot tell this call apart from
    ''' other calls started without a state.
    ''' </summary>
    Public Overloads Sub EncryptValueAsync(ByVal sValue As String, ByVal sKey As String)
        Me.EncryptValueAsync(sValue, sKey, Nothing)
    End Sub

    Public Overloads Sub EncryptValueAsync(ByVal sValue As String, ByVal sKey As String, ByVal userState As Object)
        If (Me.EncryptValueOperationCompleted Is Nothing) Then
            Me.EncryptValueOperationCompleted = AddressOf Me.OnEncryptValueOperationCompleted
        End If
        ' InvokeAsync captures the caller's synchronization context, so EncryptValueCompleted
        ' handlers run on that context, for example the calling UI thread.
        Me.InvokeAsync("EncryptValue", New Object() {sValue, sKey}, Me.EncryptValueOperationCompleted, userState)
    End Sub

    ''' <summary>
    ''' Repackages the base class's untyped completion data into the typed event args. An error or
    ''' cancellation is carried in the args, not thrown here, and is raised only when the handler
    ''' reads Result.
    ''' </summary>
    Private Sub OnEncryptValueOperationCompleted(ByVal arg As Object)
        Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
        RaiseEvent EncryptValueCompleted(Me, New EncryptValueCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
    End Sub

    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DecryptValue", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function DecryptValue(ByVal sValue As String, ByVal sKey As String) As String
        Dim results() As Object = Me.Invoke("DecryptValue", New Object() {sValue, sKey})
        Return CType(results(0), String)
    End Function

    Public Function BeginDecryptValue(ByVal sValue As String, ByVal sKey As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("DecryptValue", New Object() {sValue, sKey}, callback, asyncState)
    End Function

    Public Function EndDecryptValue(ByVal asyncResult As System.IAsyncResult) As String
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), String)
    End Function

    Public Overloads Sub DecryptValueAsync(ByVal sValue As String, ByVal sKey As String)
        Me.DecryptValueAsync(sValue, sKey, Nothing)
    End Sub

    ''' <summary>
    ''' Shares the lazy callback pattern of EncryptValueAsync, using its own field so the two
    ''' operations raise separate events.
    ''' </summary>
    Public Overloads Sub DecryptValueAsync(ByVal sValue As String, ByVal sKey As String, ByVal userState As Object)
        If (Me.DecryptValueOperationCompleted Is Nothing) Then
            Me.DecryptValueOperationCompleted = AddressOf Me.OnDecryptValueOperationCompleted
        End If
        Me.InvokeAsync("DecryptValue", New Object() {sValue, sKey}, Me.DecryptValueOperationCompleted, userState)
    End Sub

    Private Sub OnDecryptValueOperationCompleted(ByVal arg As Object)
        Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
        RaiseEvent DecryptValueCompleted(Me, New DecryptValueCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
    End Sub

    ''' <summary>
    ''' Cancels the pending asynchronous call that was started with the same userState; its
    ''' completed event then reports Cancelled.
    ''' </summary>
    Public Shadows Sub CancelAsync(ByVal userState As Object)
        MyBase.CancelAsync(userState)
    End Sub
End Class

''' <summary>
''' Handler signature for EncryptValueCompleted; the event args carry the decrypted or encrypted
''' string in Result.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
Public Delegate Sub EncryptValueCompletedEventHandler(ByVal sender As Object, ByVal e As EncryptValueCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class EncryptValueCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    ''' <summary>
    ''' Raw result array from the SOAP call; element 0 is the returned string.
    ''' </summary>
    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    Public ReadOnly Property Result() As String
        Get
            ' Throws a TargetInvocationException wrapping the call's error if it failed, or an
            ' InvalidOperationException if it was cancelled, before any result is read.
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(0), String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
Public Delegate Sub DecryptValueCompletedEventHandler(ByVal sender As Object, ByVal e As DecryptValueCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class DecryptValueCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    ''' <summary>
    ''' Behaves like EncryptValueCompletedEventArgs.Result: it checks for failure or cancellation
    ''' before returning element 0.
    ''' </summary>
    Public ReadOnly Property Result() As String
        Get
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(0), String)
        End Get
    End Property
End Class

Public Class PlotDetails_XML

    ''' <summary>
    ''' Every field starts as an empty string, and the fill methods treat that empty string as "not
    ''' yet set".
    ''' </summary>
    Dim mlPLOTSUBUSE As String = ""
    Dim mlPLOTMAINUSE As String = ""
    Dim mlLANDUSEZONE As String = ""
    Dim mlLANDSUBUSEZONE As String = ""
    Dim mlTDRUZONE As String = ""
    Dim mlPLOTNO As String = ""
    Dim mlFINALPLOTNO As String = ""
    Dim mlCSNO As String = ""
    Dim mlSURVEYNO As String = ""
    Dim mlHISSANO As String = ""
    Dim mlGUTNO As String = ""
    Dim mlTIKKANO As String = ""
    Dim mlKHATANO As String = ""
    Dim mlPIDNO As String = ""
    Dim mlNORTH As String = ""
    Dim mlSOUTH As String = ""
    Dim mlEAST As String = ""
    Dim mlWEST As String = ""
    Dim mlABUTTINGROADWIDTH As String = ""
    Dim mlAERODROMETYPE As String = ""
    Dim mlAERODISTANCE As String = ""
    Dim mlISNEARBYMETROSTATION As String = ""

#Region "XML Properties"

    Public Property PLOTMAINUSE As String
        Get
            Return mlPLOTMAINUSE
        End Get
        Set(value As String)
            mlPLOTMAINUSE = value
        End Set
    End Property

    Public Property PLOTSUBUSE As String
        Get
            Return mlPLOTSUBUSE
        End Get
        Set(value As String)
            mlPLOTSUBUSE = value
        End Set
    End Property

    Public Property LANDUSEZONE As String
        Get
            Return mlLANDUSEZONE
        End Get
        Set(value As String)
            mlLANDUSEZONE = value
        End Set
    End Property

    Public Property LANDSUBUSEZONE As String
        Get
            Return mlLANDSUBUSEZONE
        End Get
        Set(value As String)
            mlLANDSUBUSEZONE = value
        End Set
    End Property

    Public Property TDRUZONE As String
        Get
            Return mlTDRUZONE
        End Get
        Set(value As String)
            mlTDRUZONE = value
        End Set
    End Property

    Public Property PLOTNO As String
        Get
            Return mlPLOTNO
        End Get
        Set(value As String)
            mlPLOTNO = value
        End Set
    End Property

    Public Property FINALPLOTNO As String
        Get
            Return mlFINALPLOTNO
        End Get
        Set(value As String)
            mlFINALPLOTNO = value
        End Set
    End Property

    Public Property CSNO As String
        Get
            Return mlCSNO
        End Get
        Set(value As String)
            mlCSNO = value
        End Set
    End Property

    Public Property SURVEYNO As String
        Get
            Return mlSURVEYNO
        End Get
        Set(value As String)
            mlSURVEYNO = value
        End Set
    End Property

    Public Property HISSANO As String
        Get
            Return mlHISSANO
        End Get
        Set(value As String)
            mlHISSANO = value
        End Set
    End Property

    Public Property GUTNO As String
        Get
            Return mlGUTNO
        End Get
        Set(value As String)
            mlGUTNO = value
        End Set
    End Property

    Public Property TIKKANO As String
        Get
            Return mlTIKKANO
        End Get
        Set(value As String)
            mlTIKKANO = value
        End Set
    End Property

    Public Property KHATANO As String
        Get
            Return mlKHATANO
        End Get
        Set(value As String)
            mlKHATANO = value
        End Set
    End Property

    Public Property PIDNO As String
        Get
            Return mlPIDNO
        End Get
        Set(value As String)
            mlPIDNO = value
        End Set
    End Property

    Public Property NORTH As String
        Get
            Return mlNORTH
        End Get
        Set(value As String)
            mlNORTH = value
        End Set
    End Property

    Public Property South As String
        Get
            Return mlSOUTH
        End Get
        Set(value As String)
            mlSOUTH = value
        End Set
    End Property

    Public Property East As String
        Get
            Return mlEAST
        End Get
        Set(value As String)
            mlEAST = value
        End Set
    End Property

    Public Property West As String
        Get
            Return mlWEST
        End Get
        Set(value As String)
            mlWEST = value
        End Set
    End Property

    Public Property ABUTTINGROADWIDTH As String
        Get
            Return mlABUTTINGROADWIDTH
        End Get
        Set(value As String)
            mlABUTTINGROADWIDTH = value
        End Set
    End Property

    Public Property AERODROMETYPE As String
        Get
            Return mlAERODROMETYPE
        End Get
        Set(value As String)
            mlAERODROMETYPE = value
        End Set
    End Property

    Public Property AERODISTANCE As String
        Get
            Return mlAERODISTANCE
        End Get
        Set(value As String)
            mlAERODISTANCE = value
        End Set
    End Property

    Public Property ISNEARBYMETROSTATION As String
        Get
            Return mlISNEARBYMETROSTATION
        End Get
        Set(value As String)
            mlISNEARBYMETROSTATION = value
        End Set
    End Property

    Sub setNodeValues(ByVal objProposal As ProposalAppendixA)
        ' Any exception from the proposal fields is swallowed, and fields filled before it stay set.
        Dim bPlotLookupStarted As Boolean = False
        Try
            ' A field the caller already set is kept. For example, if PLOTNO was set to "12"
            ' beforehand, the proposal's PlotNo is ignored.
            If PLOTNO = "" Then
                PLOTNO = objProposal.PlotNo
            End If
            If FINALPLOTNO = "" Then
                FINALPLOTNO = objProposal.FinalPlotNo
            End If
            If CSNO = "" Then
                CSNO = objProposal.CTSNo
            End If
            If SURVEYNO = "" Then
            End If
            If GUTNO = "" Then
                GUTNO = objProposal.GutNo
            End If
            If TIKKANO = "" Then
                TIKKANO = objProposal.TikaNo
            End If
            Dim iProposalId As Integer = objProposal.ProposalID
            ' Marks the point after which an exception comes from the plot lookup rather than from
            ' reading the proposal.
            bPlotLookupStarted = True
            setPlotDetailsValues(iProposalId)
        Catch ex As Exception
            If bPlotLookupStarted Then Throw
        End Try
    End Sub
#End Region


#Region "Plot Details values"
    ''' <summary>
    ''' Loads the plot record for the proposal from "TCDataSource", then fills any empty direction
    ''' fields as "name - value". For example, a North of "Road" and a North_Value of "9 m" give
    ''' "Road - 9 m". Finally it passes the record's land use ids to setUseDetails. Exceptions are
    ''' rethrown with their original stack.
    ''' </summary>
    Sub setPlotDetailsValues(ByVal iProposalid As Integer)
        Try
            Dim objTCMCPlotDetails As New CALRERAPlotDetails
            objTCMCPlotDetails.GetPlotDetailsRecord(iProposalid, 0, 0, "TCDataSource")
            If Not objTCMCPlotDetails Is Nothing = True Then
                With objTCMCPlotDetails
                    Dim sDirectionName As String = ""
                    Dim sDirectionValue As String = ""
                    If NORTH = "" Then
                        sDirectionName = .North
                        sDirectionValue = .North_Value
                        NORTH = sDirectionName & " - " & sDirectionValue
                    End If
                    If South = "" Then
                        sDirectionName = .South
                        sDirectionValue = .South_Value
                        South = sDirectionName & " - " & sDirectionValue
                    End If
                    If East = "" Then
                        sDirectionName = .East
                        sDirectionValue = .East_Value
                        East = sDirectionName & " - " & sDirectionValue
                    End If
                    If West = "" Then
                        sDirectionName = .West
                        sDirectionValue = .West_Value
                        West = sDirectionName & " - " & sDirectionValue
                    End If
                    setUseDetails(.LandUse, .LandSubUse)

                End With
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#Region "Use Details"
    ''' <summary>
    ''' A main use id of -1 means no lookup at all, so both use fields stay as they were; the sub
    ''' use is looked up only when the main use id is not -1. Each use field takes the looked-up
    ''' Code only if the field is empty and Code is not Nothing. Any exception is swallowed, which
    ''' leaves the fields filled so far.
    ''' </summary>
    Sub setUseDetails(ByVal iLandUse As Integer, ByVal iLandSubUse As Integer)
        Try
            Dim objMainUse As New BP_Misc
            Dim objSubUse As New BP_Misc
            If Not iLandUse = -1 Then
                If Not objMainUse Is Nothing Then
                    objMainUse.GetMyDetail(iLandUse, "TCDataSource")
                    If PLOTMAINUSE = "" And Not objMainUse.Code Is Nothing Then
                        PLOTMAINUSE = objMainUse.Code
                    End If
                    If Not Trim(iLandSubUse) = "" Then
                        objSubUse.GetMyDetail(iLandSubUse, "TCDataSource")
                    End If
                    If Not objSubUse Is Nothing Then
                        If PLOTSUBUSE = "" And Not objSubUse.Code Is Nothing Then
                            PLOTSUBUSE = objSubUse.Code
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region


#End Region

    Public Sub AddPlotDetailsNode(ByVal XMLFilePath As String, ByVal objProposal As ProposalAppendixA)
        Dim xmldoc As New XmlDocument
        ' With no resolver, external DTDs or entities referenced by the file are not fetched while
        ' it loads.
        xmldoc.XmlResolver = Nothing
        xmldoc.Load(XMLFilePath)
        ' The values are filled after the file loads and before any element is written; because
        ' Save comes last, an exception anywhere before it leaves the file on disk unchanged.
        setNodeValues(objProposal)
        ' This overload writes neither LANDSUBUSEZONE, nor the aerodrome attributes, nor
        ' ISNEARBYMETROSTATION. Every tag written here must already exist in the file.
        addPlotDetails(xmldoc, "PLOTMAINUSE", PLOTMAINUSE)
        addPlotDetails(xmldoc, "PLOTSUBUSE", PLOTSUBUSE)
        addPlotDetails(xmldoc, "LANDUSEZONE", LANDUSEZONE)
        addPlotDetails(xmldoc, "TDRUZONE", TDRUZONE)
        addPlotDetails(xmldoc, "PLOTNO", PLOTNO)
        addPlotDetails(xmldoc, "FINALPLOTNO", FINALPLOTNO)
        addPlotDetails(xmldoc, "CSNO", CSNO)
        addPlotDetails(xmldoc, "SURVEYNO", SURVEYNO)
        addPlotDetails(xmldoc, "HISSANO", HISSANO)
        addPlotDetails(xmldoc, "GUTNO", GUTNO)
        addPlotDetails(xmldoc, "TIKKANO", TIKKANO)
        addPlotDetails(xmldoc, "KHATANO", KHATANO)
        addPlotDetails(xmldoc, "PIDNO", PIDNO)
        addPlotDetails(xmldoc, "NORTH", NORTH)
        addPlotDetails(xmldoc, "SOUTH", South)
        addPlotDetails(xmldoc, "EAST", East)
        addPlotDetails(xmldoc, "WEST", West)
        addPlotDetails(xmldoc, "ABUTTINGROADWIDTH", ABUTTINGROADWIDTH)
        xmldoc.Save(XMLFilePath)
    End Sub

    Public Sub addPlotDetails(ByVal xmldoc As XmlDocument, ByVal NodeName As String, ByVal NodeValue As String)
        ' Only the first element with this tag anywhere in the document is written. When no such
        ' element exists, xmlNode is Nothing and the InnerXml assignment throws a
        ' NullReferenceException.
        Dim xmlNode As XmlNode = xmldoc.GetElementsByTagName(NodeName).Item(0)
        ' InnerXml parses its value as markup, so the text is escaped first. The ampersand must be
        ' replaced before the others, or the entities made by the later replacements would be
        ' escaped a second time. For example, A&B<C becomes A&amp;B&lt;C. A NodeValue of Nothing
        ' throws here.
        NodeValue = NodeValue.Replace("&", "&amp;")
        NodeValue = NodeValue.Replace("<", "&lt;")
        NodeValue = NodeValue.Replace(">", "&gt;")
        NodeValue = NodeValue.Replace(Chr(34), "&quot;")
        ' Assigning InnerXml replaces all of the element's existing children, so running the
        ' method again overwrites the value rather than appending to it.
        xmlNode.InnerXml = NodeValue
    End Sub

    ''' <summary>
    ''' Writes the value as the ID attribute of the first element with this tag, after the same
    ''' character replacements that addPlotDetails makes; the replaced text is what gets stored.
    ''' </summary>
    Public Sub addProposalCheckDetailsAttribute(ByVal xmldoc As XmlDocument, ByVal NodeName As String, ByVal NodeValue As String)
        Dim xmlNode As XmlNode = xmldoc.GetElementsByTagName(NodeName).Item(0)
        NodeValue = NodeValue.Replace("&", "&amp;")
        NodeValue = NodeValue.Replace("<", "&lt;")
        NodeValue = NodeValue.Replace(">", "&gt;")
        NodeValue = NodeValue.Replace(Chr(34), "&quot;")
        AddAttribute(xmldoc, xmlNode, "ID", NodeValue)
    End Sub

    Public Sub AddAttribute(ByVal xmldoc As XmlDocument, ByVal xmlNode As XmlNode, ByVal AttributeName As String, ByVal AttributeValue As String)
        ' The implicit conversion from XmlNode to XmlElement throws an InvalidCastException if the
        ' node is not an element. A node of Nothing fails at SetAttribute instead.
        Dim XmlEle As XmlElement = xmlNode
        ' SetAttribute overwrites an existing attribute of the same name, so each call leaves one
        ' ID value.
        XmlEle.SetAttribute(AttributeName, AttributeValue)
    End Sub

    ''' <summary>
    ''' Unlike the proposal overload, this one does not call setNodeValues, so the plot numbers come
    ''' only from values set beforehand and from PlotName. It also writes LANDSUBUSEZONE,
    ''' ISNEARBYMETROSTATION and the two aerodrome ID attributes.
    ''' </summary>
    Public Sub AddPlotDetailsNode(ByVal XMLFilePath As String, ByVal objColonyPlots As B_Colony_Plots)
        Dim xmldoc As New XmlDocument
        xmldoc.XmlResolver = Nothing
        xmldoc.Load(XMLFilePath)
        setPlotDetailsValues(objColonyPlots)
        addPlotDetails(xmldoc, "PLOTMAINUSE", PLOTMAINUSE)
        addPlotDetails(xmldoc, "PLOTSUBUSE", PLOTSUBUSE)
        addPlotDetails(xmldoc, "LANDUSEZONE", LANDUSEZONE)
        addPlotDetails(xmldoc, "LANDSUBUSEZONE", LANDSUBUSEZONE)
        addPlotDetails(xmldoc, "TDRUZONE", TDRUZONE)
        addPlotDetails(xmldoc, "PLOTNO", PLOTNO)
        addPlotDetails(xmldoc, "FINALPLOTNO", FINALPLOTNO)
        addPlotDetails(xmldoc, "CSNO", CSNO)
        addPlotDetails(xmldoc, "SURVEYNO", SURVEYNO)
        addPlotDetails(xmldoc, "HISSANO", HISSANO)
        addPlotDetails(xmldoc, "GUTNO", GUTNO)
        addPlotDetails(xmldoc, "TIKKANO", TIKKANO)
        addPlotDetails(xmldoc, "KHATANO", KHATANO)
        addPlotDetails(xmldoc, "PIDNO", PIDNO)
        addPlotDetails(xmldoc, "NORTH", NORTH)
        addPlotDetails(xmldoc, "SOUTH", South)
        addPlotDetails(xmldoc, "EAST", East)
        addPlotDetails(xmldoc, "WEST", West)
        addPlotDetails(xmldoc, "ABUTTINGROADWIDTH", ABUTTINGROADWIDTH)
        addProposalCheckDetailsAttribute(xmldoc, "AERODROMETYPE", AERODROMETYPE)
        addProposalCheckDetailsAttribute(xmldoc, "AERODISTANCE", AERODISTANCE)
        addPlotDetails(xmldoc, "ISNEARBYMETROSTATION", ISNEARBYMETROSTATION)
        xmldoc.Save(XMLFilePath)
    End Sub

    ''' <summary>
    ''' Exceptions are swallowed, so a failure part way through leaves the fields filled so far and
    ''' lets AddPlotDetailsNode go on to write them.
    ''' </summary>
    Sub setPlotDetailsValues(ByVal objColonyPlots As B_Colony_Plots)
        Try
            If Not objColonyPlots Is Nothing Then
                With objColonyPlots
                    Dim sDirectionName As String = ""
                    Dim sDirectionValue As String = ""
                    If NORTH = "" Then
                        sDirectionName = .North
                        sDirectionValue = .North_Value
                        NORTH = sDirectionName & " - " & sDirectionValue
                    End If
                    If South = "" Then
                        sDirectionName = .South
                        sDirectionValue = .South_Value
                        South = sDirectionName & " - " & sDirectionValue
                    End If
                    If East = "" Then
                        sDirectionName = .East
                        sDirectionValue = .East_Value
                        East = sDirectionName & " - " & sDirectionValue
                    End If
                    If West = "" Then
                        sDirectionName = .West
                        sDirectionValue = .West_Value
                        West = sDirectionName & " - " & sDirectionValue
                    End If
                    ' Val reads the leading number from the text and CInt rounds it to an Integer.
                    ' For example, "12" gives 12, and an empty string gives 0 rather than -1, so a
                    ' lookup of id 0 is attempted.
                    setUseDetails(CInt(Val(.LandUse)), CInt(Val(.LandSubUse)))
                    If LANDUSEZONE = "" Then
                        LANDUSEZONE = .AreaZone
                    End If
                    ' In VB a string comparison treats Nothing as equal to "", so this clears the
                    ' sub zone whenever no zone was found. A sub zone is therefore never written
                    ' without a zone.
                    If LANDUSEZONE Is Nothing Or LANDUSEZONE = "" Then
                        LANDSUBUSEZONE = ""
                    End If
                    If PLOTNO = "" Then
                        PLOTNO = .PlotName
                    End If
                    If ABUTTINGROADWIDTH = "" Then
                        ABUTTINGROADWIDTH = .RoadWidth
                    End If
                    If AERODROMETYPE = "" Then
                        ' Only a positive value is copied. A value of 0 or less leaves the field
                        ' empty, so its ID attribute is written as an empty string.
                        If Not .Aerodrometype <= 0 Then
                            AERODROMETYPE = .Aerodrometype
                        End If
                    End If
                    If AERODISTANCE = "" Then
                        If Not .Aero_Distance <= 0 Then
                            AERODISTANCE = .Aero_Distance
                        End If
                    End If

                End With
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Loads the file and appends a new element named NodeName as the last child of the first
    ''' ParentNode element, then saves. Before appending, it removes an existing element of the same
    ''' name under the fixed PLOTDETAILS path, but only when that element has children such as text.
    ''' </summary>
    Public Sub CreateNode(ByVal XMLFilePath As String, ByVal ParentNode As String, ByVal NodeName As String, ByVal NodeValue As String)
        Dim xmldoc As New XmlDocument
        xmldoc.XmlResolver = Nothing
        xmldoc.Load(XMLFilePath)
        Dim xmlParent As XmlNode = xmldoc.GetElementsByTagName(ParentNode).Item(0)
        Dim xmlNode As XmlNode
        Try
            ' Create a new Element.Set its InnerText and append it to the parent.
            xmlNode = xmldoc.CreateElement(NodeName)

            ' When no such element exists, SelectSingleNode returns Nothing, so HasChildNodes
            ' throws. The empty catch absorbs that, and the new element is still appended below.
            Dim Plotnode As XmlNode = xmldoc.SelectSingleNode("/INWARDINFO/PROPOSAL_DETAILS/PLOTDETAILS/" + NodeName)
            If Plotnode.HasChildNodes Then
                ' RemoveChild throws an ArgumentException if the found node is not a direct child
                ' of xmlParent; the catch absorbs this too.
                xmlParent.RemoveChild(Plotnode)
            End If
        Catch ex As Exception
        End Try
        xmlParent.AppendChild(xmlNode)
        ' InnerText escapes markup characters itself, so unlike addPlotDetails no manual
        ' replacement is needed.
        xmlNode.InnerText = NodeValue
        xmldoc.Save(XMLFilePath)
    End Sub

    ''' <summary>
    ''' Sets one attribute on the first element named ParentNode and saves the file. A missing
    ''' element makes element Nothing, and SetAttribute then throws before anything is saved.
    ''' </summary>
    Public Sub CeateAttribute(ByVal XMLFilePath As String, ByVal ParentNode As String, ByVal AttributeName As String, ByVal AttributeValue As String)
        Dim xmldoc As New XmlDocument
        xmldoc.XmlResolver = Nothing
        xmldoc.Load(XMLFilePath)
        Dim xmlParent As XmlNodeList = xmldoc.GetElementsByTagName(ParentNode)
        Dim element As XmlElement = xmlParent.Item(0)
        element.SetAttribute(AttributeName, AttributeValue)
        xmldoc.Save(XMLFilePath)
    End Sub

End Class
