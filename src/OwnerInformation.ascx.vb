' Exposes four owner text boxes as string properties that read and write the boxes directly.
' SetOwnerInfo fills them in one call and changes only the fields whose new value is not blank.
Imports CoServer
Imports System.Web.UI.WebControls
Imports System.Web.UI

Partial Class OwnerInformation
    Inherits System.Web.UI.UserControl

    Public Property OwnerName() As String
        Set(ByVal Value As String)
            txtOwnerName.Text = Value
        End Set
        Get
            Return txtOwnerName.Text
        End Get
    End Property
    Public Property OwnerAddress() As String
        Set(ByVal Value As String)
            txtOwnerAddress.Text = Value
        End Set
        Get
            Return txtOwnerAddress.Text
        End Get
    End Property
    Public Property OwnerEmailAddress() As String
        Set(ByVal Value As String)
            txtOwnerEmail.Text = Value
        End Set
        Get
            Return txtOwnerEmail.Text
        End Get
    End Property
    Public Property OwnerNumber() As String
        Set(ByVal Value As String)
            txtOwnerPhoneNO.Text = Value
        End Set
        Get
            Return txtOwnerPhoneNO.Text
        End Get
    End Property

#Region "PageLoad"

    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

#End Region

    ''' <summary>
    ''' This method is used to populate the personal information.
    ''' </summary>
    ''' <param name="sOwnerName">Information to be added.</param>
    ''' <param name="sOwnerAddress"></param>
    Public Sub SetOwnerInfo(ByVal sOwnerName As String, ByVal sOwnerAddress As String, Optional ByVal sOwnerEmailAddress As String = "", Optional ByVal sOwnerNumber As String = "")
        ' Any exception is swallowed. A Nothing argument makes its Trim throw, so that field and
        ' the ones after it stay unchanged and no error is reported.
        Try
            ' A blank or whitespace-only argument keeps the box's current text instead of clearing
            ' it.
            If sOwnerName.Trim <> "" Then OwnerName = sOwnerName
            If sOwnerAddress.Trim <> "" Then OwnerAddress = sOwnerAddress
            If sOwnerEmailAddress.Trim <> "" Then OwnerEmailAddress = sOwnerEmailAddress
            ' Unlike the three checks above, this one does not trim, so a number made only of
            ' spaces still replaces the phone field.
            If sOwnerNumber > "" Then OwnerNumber = sOwnerNumber

        Catch ex As Exception

        End Try
    End Sub
End Class
