Imports RALNETEC.BPAMS
Imports System.Web.UI
Imports seConfigBPAMS
Imports Telerik.Web.UI
Partial Public Class MainSanctionDetails
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Missing query-string values convert to 0 through VB's implicit conversion, and non-numeric
    ''' text throws an InvalidCastException; the other Integer properties below work the same way.
    ''' </summary>
    Public ReadOnly Property MessageId() As Integer
        Get
            Return Request.QueryString("iMsgID")

        End Get
    End Property
    Public ReadOnly Property ProposalID() As Integer
        Get
            Return Request.QueryString("iProposalId")

        End Get
    End Property
    Public ReadOnly Property ChallanID() As Integer
        Get
            Return Request.QueryString("iChallanID")

        End Get
    End Property
    ''' <summary>
    ''' When this equals 1, Page_Load fills the challan labels on every request, postbacks included.
    ''' </summary>
    Public ReadOnly Property iVal() As Integer
        Get
            Return Request.QueryString("iVal")
        End Get
    End Property
    Public ReadOnly Property iValue() As Integer
        Get
            Return Request.QueryString("iValue")
        End Get
    End Property
    Public ReadOnly Property ReadXml() As String
        Get
            Return Request.QueryString("sReadXml")
        End Get
    End Property
    Public ReadOnly Property UseFancyBox() As String
        Get
            Return Request.QueryString("UseFancyBox")
        End Get
    End Property
    Public ReadOnly Property ischeckedby() As Integer
        Get
            Return Request.QueryString("ischeckedby")

        End Get
    End Property
    ''' <summary>
    ''' The challan labels are refreshed on every request, but the hidden fields and the plot check
    ''' run only on the first load, so later postbacks keep the hidden values that were sent back
    ''' from the browser.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        seConfigBPAMS.Web.Config.IniPage(Page, "")

        If iVal = 1 Then
            challanNo.Text = seConfigBPAMS.Config_Session.GetConfigValue("ChallanNo")
            lblchallanNo.Text = Session("objchallanNo")
        End If
        If Not IsPostBack Then
            hidReadXML.Text = ReadXml
            hidProposalID.Text = ProposalID
            hidiValue.Text = iValue
            Me.hidUseFancyBox.Value = UseFancyBox
            ' Val returns 0 for a missing or non-numeric setting, so the hidden flag is always
            ' numeric.
            Me.hidHideBuildingType.Value = Val(seConfigBPAMS.Config_Session.GetConfigValue("HideBuildingType"))

            ' A value of 4 skips the plot check, so the row visibility set in the markup stays
            ' unchanged.
            If Not ischeckedby = 4 Then
                CheckDatainTable()
            Else

            End If

        End If

    End Sub
    ''' <summary>
    ''' Runs a two-stage lookup with three outcomes: no sanction plot hides rowData; a sanction plot
    ''' with no authority plot shows rowData3; a sanction plot with an authority plot shows the
    ''' authority cell and sets hiddata to "1".
    ''' </summary>
    Private Function CheckDatainTable()
        Dim flgsanctiontoAuth As Boolean
        Dim objSanctionPLot As New RALNETEC.BPAMS.B_SanctionPlots
        objSanctionPLot.GetSanctionPlots(ProposalID, clsEnums.enPlotDetails.Sanction)
        ' A PlotID above 0 is taken as a record found for this proposal.
        If Not objSanctionPLot Is Nothing And objSanctionPLot.PlotID > 0 Then
            flgsanctiontoAuth = True
            ' Session plotid ends as the authority plot ID when one exists, or the sanction plot
            ' ID otherwise. btnSavetoAuthority_Click reads it.
            Session("plotid") = objSanctionPLot.PlotID
            rowData3.Visible = True
            tdrdbAuthority.Visible = False
        Else
            lblAuthorityData.Text = "Sanctions data is not present in DataBase!!!"
            rowData.Visible = False
            flgsanctiontoAuth = False
        End If

        If flgsanctiontoAuth = True Then
            objSanctionPLot = New RALNETEC.BPAMS.B_SanctionPlots
            objSanctionPLot.GetSanctionPlots(ProposalID, clsEnums.enPlotDetails.Authority)
            If Not objSanctionPLot Is Nothing And objSanctionPLot.PlotID > 0 Then
                flgsanctiontoAuth = True
                Session("plotid") = objSanctionPLot.PlotID
                hiddata.Text = "1"
                rowData3.Visible = False
                tdrdbAuthority.Visible = True
            Else
                ' rowData3 stays visible here, so the sanction-only layout remains shown.
                lblAuthorityData.Text = "Authority data is not present!!!"
                flgsanctiontoAuth = False
            End If
        End If
        objSanctionPLot = Nothing
    End Function


    ''' <summary>
    ''' Saves the plot in session plotid as authority data, then reloads that authority record to
    ''' get its new PlotID. It then copies rate and excavation values into the record and persists
    ''' them.
    ''' </summary>
    Private Sub btnSavetoAuthority_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSavetoAuthority.Click
        Dim objSanctionsPlots As New B_SanctionPlots
        Try
            objSanctionsPlots.SaveAuhtorityData(ProposalID, Session("plotid"), clsEnums.enPlotDetails.Authority)
            lblAuthorityData.Text = "Data is converted to authority data!!!"
            hiddata.Text = "1"
            ' The screen switches to the authority layout before the later steps run, so a failure
            ' after this point still leaves that layout shown with the partial-conversion message.
            rowData3.Visible = False
            tdrdbAuthority.Visible = True

            objSanctionsPlots.GetSanctionPlots(ProposalID, clsEnums.enPlotDetails.Authority)
            Session("plotid") = objSanctionsPlots.PlotID
            ' The setting is trimmed and uppercased first, so " new " also selects this branch.
            If Trim(UCase(seConfigBPAMS.Config_Session.GetConfigValue("DataBaseUsed"))) = "NEW" Then
                Dim objtcvalue As New B_Colony_Plots
                objtcvalue.GetPlotDetails(0, ProposalID, "TCDataSource")
                If Not objtcvalue Is Nothing Then
                    objSanctionsPlots.ReadyRecknorRate = objtcvalue.ReadyRecValue
                End If
            Else
                Dim objplot As New LORRETORPlotDetails
                objplot.GetPlotDetailsRecord(1, ProposalID)
                If Not objplot Is Nothing Then
                    objSanctionsPlots.ReadyRecknorRate = objplot.ReadyRecValue
                    objSanctionsPlots.Radarodabasement = 1.0
                    objSanctionsPlots.ExcavationforBasement = objplot.SizeofFootingforBasement
                    objSanctionsPlots.ExcavationPerFooting = objplot.SizeofFootingforColumn
                End If
            End If
            ' Writes the fields set above into the authority record loaded earlier in this
            ' handler.
            objSanctionsPlots.UpdatePlotData()
        Catch ex As Exception
            lblAuthorityData.Text = "Plot data could not be fully converted to authority data!!!"
        End Try
        objSanctionsPlots = Nothing
    End Sub
End Class
