' Stand-in for Telerik RadControls' Telerik.Web.UI.RadScriptManager. The stand-in controls bring
' their own scripts, so the manager has nothing to render.

Namespace Telerik.Web.UI

    <ParseChildren(True), PersistChildren(False)>
    Public Class RadScriptManager
        Inherits Control

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
        End Sub

    End Class

End Namespace
