' Exposes three query-string values as read-only properties: the proposal id converted to Integer,
' and an execute-check flag and an error text returned as unconverted strings.
Imports System.Web.UI.WebControls.WebControl
Imports System.Web.UI
Imports Telerik.Web.UI
Imports Telerik.WebControls
Imports BPAMS.BL
Imports BPAMS.Utility
Imports System.Data.SqlClient
Imports BPAMS.Entities
Imports System
Imports System.Web.HttpContext
Imports System.Web

Partial Public Class SetFileUpload
    Inherits System.Web.UI.Page

    Public ReadOnly Property iProposalid() As Integer
        Get
            ' A missing key converts to 0, while non-numeric text makes CInt throw.
            Return CInt(Request.QueryString("iProposalId"))
        End Get
    End Property

    Public ReadOnly Property iExecuteCheckDone() As String
        Get
            ' Reads the key "iExecuteCheck", not the property's name, and gives Nothing when the
            ' key is absent.
            Return Request.QueryString("iExecuteCheck")
        End Get
    End Property

    Public ReadOnly Property sError() As String
        Get
            Return Request.QueryString("sError")
        End Get
    End Property
End Class
