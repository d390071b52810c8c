' Stand-in for FarPoint Spread for ASP.NET: the event arguments and handlers of FpSpread
' (ButtonCommand, InsertCommand, DeleteCommand, SaveOrLoadSheetState).
Imports System.Web.UI.WebControls

Namespace FarPoint.Web.Spread

    ''' <summary>A command raised by the spread: CommandName, and as CommandArgument the cell (a
    ''' Point, X the row and Y the column) for cell buttons, or the active row for Add and Delete.
    ''' Handled stops what the spread does by itself after the event.</summary>
    Public Class SpreadCommandEventArgs
        Inherits CommandEventArgs
        Private mHandled As Boolean

        Friend Sub New(ByVal commandName As String, ByVal argument As Object)
            MyBase.New(commandName, argument)
        End Sub

        Public Property Handled() As Boolean
            Get
                Return mHandled
            End Get
            Set(ByVal value As Boolean)
                mHandled = value
            End Set
        End Property
    End Class

    Public Delegate Sub SpreadCommandEventHandler(ByVal sender As Object, ByVal e As SpreadCommandEventArgs)

    ''' <summary>Raised for each sheet when the spread saves (IsSave) or loads its state. A handler
    ''' that keeps the state itself (SheetView.SaveViewState / LoadViewState) sets Handled, and the
    ''' spread then keeps no copy in view state.</summary>
    Public Class SheetViewStateEventArgs
        Inherits EventArgs
        Private ReadOnly mSheetView As SheetView
        Private ReadOnly mIsSave As Boolean
        Private mHandled As Boolean

        Friend Sub New(ByVal sheetView As SheetView, ByVal isSave As Boolean)
            mSheetView = sheetView
            mIsSave = isSave
        End Sub

        Public ReadOnly Property SheetView() As SheetView
            Get
                Return mSheetView
            End Get
        End Property

        Public ReadOnly Property IsSave() As Boolean
            Get
                Return mIsSave
            End Get
        End Property

        Public Property Handled() As Boolean
            Get
                Return mHandled
            End Get
            Set(ByVal value As Boolean)
                mHandled = value
            End Set
        End Property
    End Class

    Public Delegate Sub SheetViewStateEventHandler(ByVal sender As Object, ByVal e As SheetViewStateEventArgs)

End Namespace
