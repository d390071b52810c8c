' Stand-in for FarPoint Spread for ASP.NET: HyperLinkCellType as ChallanList.aspx.vb reaches it
' through "Imports FarPoint" alone; it is the FarPoint.Web.Spread one.
Namespace FarPoint

    <Serializable()> Public Class HyperLinkCellType
        Inherits FarPoint.Web.Spread.HyperLinkCellType

        Public Sub New(ByVal navigateUrl As String, ByVal imageUrl As String, ByVal target As String)
            MyBase.New(navigateUrl, imageUrl, target)
        End Sub
    End Class

End Namespace
