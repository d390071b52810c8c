' Exposes the page's query-string parameters as typed read-only properties of the ViewProposal
' page. Every getter reads Request.QueryString again on each access, so nothing is cached and no
' state is shared between properties. Integer properties use one of three styles: guarded CInt,
' where a missing or blank value gives 0; bare CInt, where a missing key gives 0 but a blank or
' non-numeric value throws InvalidCastException; and CInt(Val(...)), which never throws on text.
' String properties either pass the raw value through or turn a missing value into an empty
' string.
Option Strict On
Option Explicit On

Partial Public Class ViewProposal
    Inherits System.Web.UI.Page

#Region "vb.net default property"
    Public ReadOnly Property MessageId() As Integer
        Get
            ' VB Trim turns a missing key (Nothing) into "", so absent, empty and all-space values
            ' all take the first branch.
            If String.IsNullOrEmpty(Trim(Request.QueryString("iID"))) Then
                ' Returning Nothing from an Integer property yields 0, so callers cannot tell
                ' "absent" from an explicit "0".
                Return Nothing
            Else
                ' CInt rounds numeric text to the nearest even integer, so "7.5" gives 8, while
                ' "abc" throws InvalidCastException.
                Return CInt(Request.QueryString("iID"))
            End If
        End Get
    End Property
    Public ReadOnly Property iProposalID() As Integer
        Get
            If String.IsNullOrEmpty(Trim(Request.QueryString("iProposalID"))) Then
                Return Nothing
            Else
                Return CInt(Request.QueryString("iProposalID"))
            End If
        End Get
    End Property
    Public ReadOnly Property iFlowId() As Integer
        Get
            ' There is no blank guard here, so a missing key gives 0 but "FlowId=" with no value
            ' throws.
            Return CInt(Request.QueryString("FlowId"))
        End Get
    End Property
    Public ReadOnly Property Mode() As Integer
        Get
            Return CInt(Request.QueryString("mode"))
        End Get
    End Property
    Public ReadOnly Property ival() As Integer
        Get
            Return CInt(Request.QueryString("ival"))
        End Get
    End Property
    Public ReadOnly Property iBack() As Integer
        Get
            ' VB string equality treats Nothing as equal to "", so both a missing and an empty
            ' parameter take the 0 branch.
            If Request.QueryString("iBack") Is Nothing Or Request.QueryString("iBack") = "" Then
                Return Nothing
            Else
                Return CInt(Request.QueryString("iBack"))
            End If
        End Get
    End Property
    Public ReadOnly Property Scrutiny() As Integer
        Get
            If (Request.QueryString("Scrutiny") Is Nothing Or Request.QueryString("Scrutiny") = "") Then
                Return Nothing
            Else
                Return CInt(Request.QueryString("Scrutiny"))
            End If
        End Get
    End Property
    Public ReadOnly Property sDrawingState() As String
        Get
            If (Request.QueryString("DrawingState") Is Nothing Or Request.QueryString("DrawingState") = "") Then
                ' Both a missing and an empty DrawingState give "", so callers never receive
                ' Nothing.
                Return ""
            Else
                Return Request.QueryString("DrawingState")
            End If
        End Get
    End Property
    Public ReadOnly Property sErr() As String
        Get
            ' This returns Nothing when sError is absent, unlike the guarded string properties
            ' above.
            Return Request.QueryString("sError")
        End Get
    End Property
    Public ReadOnly Property ManDoc() As String
        Get
            Return Request.QueryString("ManDoc")
        End Get
    End Property
    Public ReadOnly Property OptDoc() As String
        Get
            Return Request.QueryString("OptDoc")
        End Get
    End Property

    Public ReadOnly Property AllDoc() As String
        Get
            Return Request.QueryString("AllDoc")
        End Get
    End Property

    Public ReadOnly Property sDocVisibleColumn() As String
        Get
            ' Only a missing key is mapped to "". An empty value passes through unchanged, which
            ' gives the same result.
            If (Request.QueryString("sDocVisibleColumn") Is Nothing) Then
                Return ""
            Else
                Return Request.QueryString("sDocVisibleColumn")
            End If
        End Get
    End Property
    Public ReadOnly Property sDocDisableColumn() As String
        Get
            If (Request.QueryString("sDocDisableColumn") Is Nothing) Then
                Return ""
            Else
                Return Request.QueryString("sDocDisableColumn")
            End If
        End Get
    End Property
    Public ReadOnly Property VisibleToolBar() As String
        Get
            Return Request.QueryString("VisibleToolBar")
        End Get
    End Property

    Public ReadOnly Property iAttachCount() As Integer
        Get
            ' Val reads only the leading number and stops at the first non-numeric character, so
            ' "3x" gives 3 and "x" gives 0. It never throws on text, but a value beyond the
            ' Integer range still overflows in CInt.
            Return CInt(Val(Request.QueryString("iAttachCount")))
        End Get
    End Property
    Public ReadOnly Property sDocumentProcessID() As String
        Get
            If (Request.QueryString("sDocumentProcessID") Is Nothing Or Request.QueryString("sDocumentProcessID") = "") Then
                Return ""
            Else
                Return Request.QueryString("sDocumentProcessID")
            End If

        End Get
    End Property
    Public ReadOnly Property iShowInprocessList() As Integer
        Get
            Return CInt(Val(Request.QueryString("iShowInprocessList")))
        End Get
    End Property
    Public ReadOnly Property iNewMsgId() As Integer
        Get
            If String.IsNullOrEmpty(Trim(Request.QueryString("iNewMsgId"))) Then
                Return Nothing
            Else
                Return CInt(Request.QueryString("iNewMsgId"))
            End If
        End Get
    End Property
    Public ReadOnly Property iProceedings() As Integer
        Get
            Return CInt(Request.QueryString("iProceedings"))
        End Get
    End Property

    Public ReadOnly Property FileB() As Integer
        Get
            If String.IsNullOrEmpty(Trim(Request.QueryString("FileB"))) Then
                Return Nothing
            Else
                Return CInt(Request.QueryString("FileB"))
            End If
        End Get
    End Property
    Public ReadOnly Property EditFlag() As Integer
        Get
            If String.IsNullOrEmpty(Trim(Request.QueryString("iEditFlag"))) Then
                Return Nothing
            Else
                Return CInt(Request.QueryString("iEditFlag"))
            End If
        End Get
    End Property
    Public ReadOnly Property isPReditect() As String
        Get
            ' This returns the raw text, or Nothing when the key is absent.
            Return Request.QueryString("isPReditect")
        End Get
    End Property
#End Region
End Class
