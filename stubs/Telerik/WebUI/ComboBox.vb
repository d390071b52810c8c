' Stand-in for Telerik RadControls' Telerik.Web.UI combo box (ControlItem, RadComboBox,
' RadComboBoxItem). The pages only fill these through fnCommon; they share the whole behaviour of
' the Telerik.WebControls combo box, whose items derive from ControlItem.
Imports System.Drawing

Namespace Telerik.Web.UI

    ''' <summary>What every item of a list control has: its text colour.</summary>
    Public MustInherit Class ControlItem

        Private _foreColor As Color = Color.Empty

        Public Property ForeColor() As Color
            Get
                Return _foreColor
            End Get
            Set(ByVal value As Color)
                _foreColor = value
            End Set
        End Property

    End Class

    Public Class RadComboBoxItem
        Inherits Telerik.WebControls.RadComboBoxItem

        Public Sub New()
        End Sub

        Public Sub New(ByVal text As String)
            MyBase.New(text)
        End Sub

    End Class

    Public Class RadComboBox
        Inherits Telerik.WebControls.RadComboBox
    End Class

End Namespace
