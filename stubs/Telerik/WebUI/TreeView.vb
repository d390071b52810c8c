' Stand-in for Telerik RadControls' Telerik.Web.UI tree view (RadTreeView, RadTreeNode,
' TreeNodeExpandMode): the Telerik.WebControls tree, with the node's expand mode spelled as
' TreeNodeExpandMode.

Namespace Telerik.Web.UI

    Public Enum TreeNodeExpandMode
        ClientSide = 0
    End Enum

    Public Class RadTreeNode
        Inherits Telerik.WebControls.RadTreeNode

        Public Shadows Property ExpandMode() As TreeNodeExpandMode
            Get
                Return CType(CInt(MyBase.ExpandMode), TreeNodeExpandMode)
            End Get
            Set(ByVal value As TreeNodeExpandMode)
                MyBase.ExpandMode = CType(CInt(value), Telerik.WebControls.ExpandMode)
            End Set
        End Property

    End Class

    Public Class RadTreeView
        Inherits Telerik.WebControls.RadTreeView

        Friend Overrides Function NewNode() As Telerik.WebControls.RadTreeNode
            Return New RadTreeNode()
        End Function

    End Class

End Namespace
