' Declares two item-click callback signatures that differ only in which enAction enumeration types
' the flag.
Namespace CustomMenuControls

    Public Delegate Sub ItemClicked(ByVal sender As Object, ByVal enActionFlag As RALNETEC.DataAccess.clsEnums.enAction)

    Public Delegate Sub ItemClickedUC(ByVal sender As Object, ByVal enActionFlag As seCommon.clsEnums.enAction)

End Namespace
