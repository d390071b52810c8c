Imports seConfigBPAMS

''' <summary>
''' Page whose first load points a set of Telerik RadWindow pop-ups at pages chosen by the
''' "CheckDCRCell" config value; postbacks leave the windows alone.
''' </summary>
Public Class ArchitectMainStatus
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then
            ' Val reads leading numeric text and gives 0 for empty or non-numeric text, so a
            ' missing setting takes the 0 branch; CShort rounds the result (e.g. "1.6" becomes 2)
            ' and throws OverflowException outside Short range.
            Dim bConfigValue As Short = CShort(Val(Config_Session.GetConfigValue("CheckDCRCell")))
            ' Value 0, like any value other than 1 or 5, leaves the windows as declared.
            If bConfigValue = 0 Then
            ElseIf bConfigValue = 1 Then


                ' Both configured branches index windows 0 through 4, so RadWindowManager1 must
                ' hold at least five windows.
                With RadWindowManager1

                    ' Concatenation yields "AllProposals.aspx?ival=4".
                    CType(.Windows(0), Telerik.WebControls.RadWindow).NavigateUrl = "AllProposals.aspx?ival=" & 4
                    CType(.Windows(0), Telerik.WebControls.RadWindow).Title = "Demand Note"
                    CType(.Windows(0), Telerik.WebControls.RadWindow).Height = Unit.Pixel(210)

                    CType(.Windows(1), Telerik.WebControls.RadWindow).NavigateUrl = "Messages.aspx?iType=2"
                    CType(.Windows(1), Telerik.WebControls.RadWindow).Title = "Message"
                    ' A top of 225 px places this window just below window 0, whose height is set
                    ' to 210 px, leaving a 15 px gap.
                    CType(.Windows(1), Telerik.WebControls.RadWindow).Top = Unit.Pixel(225)

                    ' In this mode windows 2 and 4 are blanked and hidden, so three windows remain
                    ' visible.
                    CType(.Windows(2), Telerik.WebControls.RadWindow).NavigateUrl = ""
                    CType(.Windows(2), Telerik.WebControls.RadWindow).Title = ""
                    CType(.Windows(2), Telerik.WebControls.RadWindow).Visible = False


                    ' Builds "AllProposals.aspx?ival=1&IscheckArchitectConsloe=1".
                    CType(.Windows(3), Telerik.WebControls.RadWindow).NavigateUrl = "AllProposals.aspx?ival=" & 1 & "&IscheckArchitectConsloe=1"
                    CType(.Windows(3), Telerik.WebControls.RadWindow).Title = "Proposal Status"
                    CType(.Windows(3), Telerik.WebControls.RadWindow).Height = Unit.Pixel(450)


                    CType(.Windows(4), Telerik.WebControls.RadWindow).NavigateUrl = ""
                    CType(.Windows(4), Telerik.WebControls.RadWindow).Title = ""
                    CType(.Windows(4), Telerik.WebControls.RadWindow).Visible = False
                End With

            ElseIf bConfigValue = 5 Then


                ' Mode 5 fills all five slots, with targets in a different order from mode 1.
                With RadWindowManager1

                    CType(.Windows(0), Telerik.WebControls.RadWindow).NavigateUrl = "AllProposals.aspx?ival=" & 1 & "&IscheckArchitectConsloe=1"
                    CType(.Windows(0), Telerik.WebControls.RadWindow).Title = "Proposal Status"

                    CType(.Windows(1), Telerik.WebControls.RadWindow).NavigateUrl = "Messages.aspx?iType=2"
                    CType(.Windows(1), Telerik.WebControls.RadWindow).Title = "Message"

                    CType(.Windows(2), Telerik.WebControls.RadWindow).NavigateUrl = "AllProposals.aspx?ival=" & 2
                    CType(.Windows(2), Telerik.WebControls.RadWindow).Title = "Rejected Proposal"
                    ' Window 2 gets a URL and title but stays hidden, so four of the five windows
                    ' show.
                    CType(.Windows(2), Telerik.WebControls.RadWindow).Visible = False

                    CType(.Windows(3), Telerik.WebControls.RadWindow).NavigateUrl = "AllProposals.aspx?ival=" & 5 & "&IscheckArchitectConsloe=1"
                    CType(.Windows(3), Telerik.WebControls.RadWindow).Title = "File Status"

                    CType(.Windows(4), Telerik.WebControls.RadWindow).NavigateUrl = "AllProposals.aspx?ival=" & 4
                    CType(.Windows(4), Telerik.WebControls.RadWindow).Title = "Demand Note"
                End With

            End If
        End If
    End Sub

End Class
