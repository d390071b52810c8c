' Shows up to fifteen address input lines whose captions, visibility, mandatory markers, styling
' and postcode limits come from a per-organisation SiteAddress.xml file. On the first request,
' Page_Load clears the hidden flags and calls setLabelFromXML. That method streams the file and
' passes each element's attributes to setLabelValue, which configures one line, or every line for
' a CssClass element. Host pages read and write the entered text through the AddressN properties
' or setSiteAddress, and give the boxes a run of consecutive tab positions through TabIndex.
' Everything is configured only on the first request, so later postbacks rely on the controls' own
' view state.
Imports System.Xml
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web

Partial Class SiteAddress
    Inherits System.Web.UI.UserControl

#Region "Properites"
    ''' <summary>
    ''' Each AddressN property keeps no storage of its own and reads or writes the Text of the
    ''' matching txtAddressN box. After a postback the getter therefore returns whatever the user
    ''' submitted for that line.
    ''' </summary>
    Public Property Address1() As String
        Get
            Return Me.txtAddress1.Text
        End Get
        Set(ByVal Value As String)
            Me.txtAddress1.Text = Value
        End Set
    End Property

    Public Property Address2() As String
        Get
            Return Me.txtAddress2.Text
        End Get
        Set(ByVal value As String)
            Me.txtAddress2.Text = value
        End Set
    End Property

    Public Property Address3() As String
        Get
            Return Me.txtAddress3.Text
        End Get
        Set(ByVal value As String)
            Me.txtAddress3.Text = value
        End Set
    End Property

    Public Property Address4() As String
        Get
            Return Me.txtAddress4.Text
        End Get
        Set(ByVal value As String)
            Me.txtAddress4.Text = value
        End Set
    End Property

    Public Property Address5() As String
        Get
            Return Me.txtAddress5.Text
        End Get
        Set(ByVal Value As String)
            Me.txtAddress5.Text = Value
        End Set
    End Property

    Public Property Address6() As String
        Get
            Return Me.txtAddress6.Text
        End Get
        Set(ByVal Value As String)
            Me.txtAddress6.Text = Value
        End Set
    End Property

    Public Property Address7() As String
        Get
            Return Me.txtAddress7.Text
        End Get
        Set(ByVal Value As String)
            Me.txtAddress7.Text = Value
        End Set
    End Property

    Public Property Address8() As String
        Get
            Return Me.txtAddress8.Text
        End Get
        Set(ByVal Value As String)
            Me.txtAddress8.Text = Value
        End Set
    End Property

    Public Property Address9() As String
        Get
            Return Me.txtAddress9.Text
        End Get
        Set(ByVal Value As String)
            Me.txtAddress9.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept in view state so it survives postbacks. Before it is first set, the ViewState entry is
    ''' Nothing, which CType turns into False.
    ''' </summary>
    Public Property MaxLen() As Boolean
        Get
            Return (CType(ViewState("MaxLen"), Boolean))
        End Get
        Set(ByVal Value As Boolean)
            ViewState("MaxLen") = Value
        End Set
    End Property

    Public Property Address10() As String
        Get
            Return Me.txtAddress10.Text
        End Get
        Set(ByVal Value As String)
            Me.txtAddress10.Text = Value
        End Set
    End Property

    Public Property Address11() As String
        Get
            Return Me.txtAddress11.Text
        End Get
        Set(ByVal Value As String)
            Me.txtAddress11.Text = Value
        End Set
    End Property

    Public Property Address12() As String
        Get
            Return Me.txtAddress12.Text
        End Get
        Set(ByVal value As String)
            Me.txtAddress12.Text = value
        End Set
    End Property

    Public Property Address13() As String
        Get
            Return Me.txtAddress13.Text
        End Get
        Set(ByVal Value As String)
            Me.txtAddress13.Text = Value
        End Set
    End Property

    Public Property Address14() As String
        Get
            Return Me.txtAddress14.Text
        End Get
        Set(ByVal value As String)
            Me.txtAddress14.Text = value
        End Set
    End Property

    Public Property Address15() As String
        Get
            Return Me.txtAddress15.Text
        End Get
        Set(ByVal Value As String)
            Me.txtAddress15.Text = Value
        End Set
    End Property


    ''' <summary>
    ''' Backing value for TabIndex. As an instance field it lasts only for the current request, so
    ''' the getter returns 0 after a postback unless the setter runs again.
    ''' </summary>
    Private _tabIndex As Short
    Public Property TabIndex() As Short
        Get
            Return _tabIndex
        End Get
        Set(ByVal Value As Short)
            ' The boxes get consecutive indexes from Value upward. For example, Value 10 gives
            ' txtAddress1 index 10, txtAddress2 index 11 and txtAddress15 index 24. The highest
            ' index is Value + 14, so Value must be at most 32753 for all fifteen to fit in a
            ' Short.
            _tabIndex = Value
            Me.txtAddress1.TabIndex = Value
            Me.txtAddress2.TabIndex = Value + 1
            Me.txtAddress3.TabIndex = Value + 2
            Me.txtAddress4.TabIndex = Value + 3

            Me.txtAddress5.TabIndex = Value + 4
            Me.txtAddress6.TabIndex = Value + 5
            Me.txtAddress7.TabIndex = Value + 6
            Me.txtAddress8.TabIndex = Value + 7

            Me.txtAddress9.TabIndex = Value + 8
            Me.txtAddress10.TabIndex = Value + 9
            Me.txtAddress11.TabIndex = Value + 10
            Me.txtAddress12.TabIndex = Value + 11

            Me.txtAddress13.TabIndex = Value + 12
            Me.txtAddress14.TabIndex = Value + 13
            Me.txtAddress15.TabIndex = Value + 14
        End Set
    End Property
#End Region

#Region "Page Event Handlers"

    ''' <summary>
    ''' Setup runs only on the first request; postbacks keep the captions, visibility and flags from
    ''' view state. Any exception during setup is swallowed, so a missing or broken config file
    ''' leaves the markup defaults in place.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            Try
                HidAdr7.Value = 0
                HidAdr8.Value = 0
                HidAdr9.Value = 0
                HidAdr10.Value = 0
                HidAdr11.Value = 0
                HidAdr12.Value = 0
                HidAdr13.Value = 0
                HidAdr14.Value = 0
                HidAdr15.Value = 0
                setLabelFromXML()
            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Builds the path from the session's organisation key under the configured physical folder,
    ''' then reads the XML forward-only. Each element that has any attributes triggers exactly one
    ''' setLabelValue call.
    ''' </summary>
    Private Sub setLabelFromXML()
        Dim X As Double
        Dim xToopdbName As XmlNode
        Dim xToopText As XmlNode
        Dim xValue, xAtt As XmlAttribute
        Dim strdbName As String
        Dim strVisible As String
        Dim strText As String
        Dim strIsNull As String
        Dim strConfigPath As String
        Dim xNodereader As XmlTextReader
        Dim i As Integer
        ' Any failure, such as a missing file, malformed XML or a bad ID, is caught silently.
        ' Elements processed before the failure keep their settings, and later ones are skipped.
        Try
            strConfigPath = seConfigBPAMS.Config_Session.ORGConfigPhysicalPath & "\" & _
                            seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.ORGKey) & _
                            "\SiteAddress.xml"
            xNodereader = New XmlTextReader(strConfigPath)
            ' Turning off the resolver stops the reader from fetching external DTDs or entities
            ' referenced by the file.
            xNodereader.XmlResolver = Nothing
            While xNodereader.Read
                Select Case xNodereader.NodeType
                    Case XmlNodeType.Element
                        ' The attribute variables are declared outside the loop and never reset.
                        ' An element without, say, an isMandatory attribute therefore reuses the
                        ' value from the previous element that had one.
                        If xNodereader.AttributeCount > 0 Then
                            ' The reader is moved onto each attribute in turn, and its Name and
                            ' Value are matched by exact, case-sensitive names. Attributes with
                            ' any other name are ignored.
                            xNodereader.MoveToFirstAttribute()
                            For i = 0 To xNodereader.AttributeCount - 1
                                If xNodereader.Name = "ID" Then
                                    ' CDbl must succeed, so a non-numeric ID raises and ends
                                    ' processing of the rest of the file through the outer Catch.
                                    X = CDbl(xNodereader.Value)
                                End If
                                If xNodereader.Name = "dbname" Then
                                    strdbName = xNodereader.Value
                                End If
                                If xNodereader.Name = "tovisible" Then
                                    strVisible = xNodereader.Value
                                End If
                                If xNodereader.Name = "Text" Then
                                    strText = xNodereader.Value
                                End If
                                If xNodereader.Name = "isMandatory" Then
                                    strIsNull = xNodereader.Value
                                End If

                                xNodereader.MoveToNextAttribute()
                            Next


                            ' Called after all attributes are collected, so the order of
                            ' attributes within an element does not matter.
                            setLabelValue(strdbName, strVisible, strText, strIsNull)


                        End If
                    Case XmlNodeType.Text
                End Select
            End While
            xNodereader.Close()
        Catch ex As Exception

        Finally
            ' Runs on both the normal and the exception path, so the file handle is released even
            ' when reading fails.
            If xNodereader IsNot Nothing Then xNodereader.Close()
        End Try
    End Sub
    ''' <summary>
    ''' dbname selects the target line. tovisible and isMandatory are strings that VB converts
    ''' implicitly to Boolean when assigned to Visible. Text such as "True" or "False" converts, but
    ''' a string that cannot convert raises. That aborts the rest of this call, including the
    ''' PINCODE check, because of the Catch.
    ''' </summary>
    Private Sub setLabelValue(ByVal dbname As String, ByVal tovisible As String, ByVal strValue As String, ByVal isMandatory As String)
        Try
            Select Case dbname
                ' A CssClass element applies its Text value as the class of every caption label
                ' and text box. The colon labels and the mandatory markers keep their own styling.
                Case "CssClass"
                    lblAddress1.CssClass = strValue
                    lblAddress2.CssClass = strValue
                    lblAddress3.CssClass = strValue
                    lblAddress4.CssClass = strValue
                    lblAddress5.CssClass = strValue
                    lblAddress6.CssClass = strValue
                    lblAddress7.CssClass = strValue
                    lblAddress9.CssClass = strValue
                    lblAddress8.CssClass = strValue
                    lblAddress10.CssClass = strValue
                    lblAddress11.CssClass = strValue
                    lblAddress12.CssClass = strValue
                    lblAddress13.CssClass = strValue
                    lblAddress14.CssClass = strValue
                    lblAddress15.CssClass = strValue

                    txtAddress1.CssClass = strValue
                    txtAddress2.CssClass = strValue
                    txtAddress3.CssClass = strValue
                    txtAddress4.CssClass = strValue
                    txtAddress5.CssClass = strValue
                    txtAddress6.CssClass = strValue
                    txtAddress7.CssClass = strValue
                    txtAddress9.CssClass = strValue
                    txtAddress8.CssClass = strValue
                    txtAddress10.CssClass = strValue
                    txtAddress11.CssClass = strValue
                    txtAddress12.CssClass = strValue
                    txtAddress13.CssClass = strValue
                    txtAddress14.CssClass = strValue
                    txtAddress15.CssClass = strValue

                ' For a numbered line, Text becomes the caption. tovisible shows or hides the
                ' caption, colon and box together, and isMandatory shows or hides the LabelN
                ' marker.
                Case "Address1"
                    lblAddress1.Text = strValue
                    lblAddress1.Visible = tovisible
                    lblColon1.Visible = tovisible
                    txtAddress1.Visible = tovisible
                    Label1.Visible = isMandatory
                Case "Address2"
                    lblAddress2.Text = strValue
                    lblAddress2.Visible = tovisible
                    lblColon2.Visible = tovisible
                    txtAddress2.Visible = tovisible
                    Label2.Visible = isMandatory
                Case "Address3"
                    lblAddress3.Text = strValue
                    lblAddress3.Visible = tovisible
                    lblColon3.Visible = tovisible
                    txtAddress3.Visible = tovisible
                    Label3.Visible = isMandatory
                Case "Address4"
                    lblAddress4.Text = strValue
                    lblAddress4.Visible = tovisible
                    lblColon4.Visible = tovisible
                    txtAddress4.Visible = tovisible
                    Label4.Visible = isMandatory
                Case "Address5"
                    lblAddress5.Text = strValue
                    lblAddress5.Visible = tovisible
                    lblColon5.Visible = tovisible
                    txtAddress5.Visible = tovisible
                    Label5.Visible = isMandatory
                Case "Address6"
                    lblAddress6.Text = strValue
                    lblAddress6.Visible = tovisible
                    lblColon6.Visible = tovisible
                    txtAddress6.Visible = tovisible
                    Label6.Visible = isMandatory
                Case "Address7"
                    lblAddress7.Text = strValue
                    lblAddress7.Visible = tovisible
                    lblColon7.Visible = tovisible
                    txtAddress7.Visible = tovisible
                    Label7.Visible = isMandatory
                    ' The hidden flag comes from a string comparison with "True", not from the
                    ' Boolean conversion used for Visible, and the flag is posted back with the
                    ' form.
                    If tovisible = "True" Then
                        HidAdr7.Value = 1
                    Else
                        HidAdr7.Value = 0
                    End If
                Case "Address8"
                    lblAddress8.Text = strValue
                    lblAddress8.Visible = tovisible
                    lblColon8.Visible = tovisible
                    txtAddress8.Visible = tovisible
                    Label8.Visible = isMandatory
                    If tovisible = "True" Then
                        HidAdr8.Value = 1
                    Else
                        HidAdr8.Value = 0
                    End If
                Case "Address9"
                    lblAddress9.Text = strValue
                    lblAddress9.Visible = tovisible
                    lblColonAdd9.Visible = tovisible
                    txtAddress9.Visible = tovisible
                    Label9.Visible = isMandatory
                    If tovisible = "True" Then
                        HidAdr9.Value = 1
                    Else
                        HidAdr9.Value = 0
                    End If
                Case "Address10"
                    lblAddress10.Text = strValue
                    lblAddress10.Visible = tovisible
                    lblColon10.Visible = tovisible
                    txtAddress10.Visible = tovisible
                    Label10.Visible = isMandatory
                    If tovisible = "True" Then
                        HidAdr10.Value = 1
                    Else
                        HidAdr10.Value = 0
                    End If

                Case "Address11"
                    lblAddress11.Text = strValue
                    lblAddress11.Visible = tovisible
                    lblColon11.Visible = tovisible
                    txtAddress11.Visible = tovisible
                    Label11.Visible = isMandatory
                    If tovisible = "True" Then
                        HidAdr11.Value = 1
                    Else
                        HidAdr11.Value = 0
                    End If

                Case "Address12"
                    lblAddress12.Text = strValue
                    lblAddress12.Visible = tovisible
                    lblColon12.Visible = tovisible
                    txtAddress12.Visible = tovisible
                    Label12.Visible = isMandatory
                    If tovisible = "True" Then
                        HidAdr12.Value = 1
                    Else
                        HidAdr12.Value = 0
                    End If

                Case "Address13"
                    lblAddress13.Text = strValue
                    lblAddress13.Visible = tovisible
                    lblColon13.Visible = tovisible
                    txtAddress13.Visible = tovisible
                    Label13.Visible = isMandatory
                    If tovisible = "True" Then
                        HidAdr13.Value = 1
                    Else
                        HidAdr13.Value = 0
                    End If

                Case "Address14"
                    lblAddress14.Text = strValue
                    lblAddress14.Visible = tovisible
                    lblColon14.Visible = tovisible
                    txtAddress14.Visible = tovisible
                    Label14.Visible = isMandatory
                    If tovisible = "True" Then
                        HidAdr14.Value = 1
                    Else
                        HidAdr14.Value = 0
                    End If

                Case "Address15"
                    lblAddress15.Text = strValue
                    lblAddress15.Visible = tovisible
                    lblColon15.Visible = tovisible
                    txtAddress15.Visible = tovisible
                    Label15.Visible = isMandatory
                    If tovisible = "True" Then
                        HidAdr15.Value = 1
                    Else
                        HidAdr15.Value = 0
                    End If

                ' An unknown dbname only writes a console message. The PINCODE check below still
                ' runs, and its own Case Else catches the same name.
                Case Else
                    Console.WriteLine("Invalid Input !!")
            End Select
            ' The caption is normalised by removing spaces, uppercasing and trimming. For example,
            ' "Pin Code" becomes "PINCODE", so whichever numbered line carries that caption gets
            ' the postcode limits. For the CssClass element strValue is a class name, so it would
            ' only match here if the class were literally named like that.
            If Trim(UCase(Replace(strValue, " ", ""))) = "PINCODE" Then
                Select Case dbname
                    Case "Address1"
                        ApplyPinCodeValidation(txtAddress1)
                    Case "Address2"
                        ApplyPinCodeValidation(txtAddress2)
                    Case "Address3"
                        ApplyPinCodeValidation(txtAddress3)
                    Case "Address4"
                        ApplyPinCodeValidation(txtAddress4)
                    Case "Address5"
                        ApplyPinCodeValidation(txtAddress5)
                    Case "Address6"
                        ApplyPinCodeValidation(txtAddress6)
                    Case "Address7"
                        ApplyPinCodeValidation(txtAddress7)
                    Case "Address8"
                        ApplyPinCodeValidation(txtAddress8)
                    Case "Address9"
                        ApplyPinCodeValidation(txtAddress9)
                    Case "Address10"
                        ApplyPinCodeValidation(txtAddress10)
                    Case "Address11"
                        ApplyPinCodeValidation(txtAddress11)
                    Case "Address12"
                        ApplyPinCodeValidation(txtAddress12)
                    Case "Address13"
                        ApplyPinCodeValidation(txtAddress13)
                    Case "Address14"
                        ApplyPinCodeValidation(txtAddress14)
                    Case "Address15"
                        ApplyPinCodeValidation(txtAddress15)
                    Case Else
                        Console.WriteLine("Invalid Input !!")
                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Limits the box to six characters and calls the page script function txtOnTextChangedNumeric
    ''' on every key release. The script receives the input element itself as its argument.
    ''' </summary>
    Private Sub ApplyPinCodeValidation(ByVal objTextBox As TextBox)
        objTextBox.MaxLength = 6
        objTextBox.Attributes.Add("onkeyup", "javascript:txtOnTextChangedNumeric(this);")
    End Sub
    ''' <summary>
    ''' Fills several lines in one call. Callers can pass only the lines they need by position or by
    ''' name, for example setSiteAddress(sAddress5:="North Block").
    ''' </summary>
    Public Sub setSiteAddress(Optional ByVal sAddress1 As String = "", _
        Optional ByVal sAddress2 As String = "", _
        Optional ByVal sAddress3 As String = "", _
        Optional ByVal sAddress4 As String = "", _
        Optional ByVal sAddress5 As String = "", _
        Optional ByVal sAddress6 As String = "", _
        Optional ByVal sAddress7 As String = "", _
        Optional ByVal sAddress8 As String = "", _
        Optional ByVal sAddress9 As String = "", _
        Optional ByVal sAddress10 As String = "", _
        Optional ByVal sAddress11 As String = "", _
        Optional ByVal sAddress12 As String = "", _
        Optional ByVal sAddress13 As String = "", _
        Optional ByVal sAddress14 As String = "", _
        Optional ByVal sAddress15 As String = "")
        ' Blank arguments are skipped rather than copied, so the call never clears a line. For
        ' example, passing "" for sAddress2 leaves whatever text Address2 already held.
        If sAddress1.Trim <> "" Then
            Address1 = sAddress1
        End If

        If sAddress2.Trim <> "" Then
            Address2 = sAddress2
        End If

        ' This line uses a plain string comparison instead of Trim. A value made only of spaces is
        ' therefore copied here, while for most other lines it is skipped.
        If sAddress3 > "" Then
            Address3 = sAddress3
        End If

        If sAddress4.Trim <> "" Then
            Address4 = sAddress4
        End If

        If sAddress5.Trim <> "" Then
            Address5 = sAddress5
        End If

        If sAddress6 > "" Then
            Address6 = sAddress6
        End If

        If sAddress7.Trim <> "" Then
            Address7 = sAddress7
        End If

        If sAddress8.Trim <> "" Then
            Address8 = sAddress8
        End If

        If sAddress9.Trim <> "" Then
            Address9 = sAddress9
        End If

        If sAddress10.Trim <> "" Then
            Address10 = sAddress10
        End If

        If sAddress11.Trim <> "" Then
            Address11 = sAddress11
        End If

        If sAddress12.Trim <> "" Then
            Address12 = sAddress12
        End If

        If sAddress13.Trim <> "" Then
            Address13 = sAddress13
        End If

        If sAddress14.Trim <> "" Then
            Address14 = sAddress14
        End If

        If sAddress15.Trim <> "" Then
            Address15 = sAddress15
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Wired to the TextChanged event of the fourth box but has an empty body, so the event has no
    ''' effect when it fires.
    ''' </summary>
    Protected Sub txtAddress4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddress4.TextChanged

    End Sub
End Class
