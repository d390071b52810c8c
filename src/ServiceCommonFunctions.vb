Imports System.IO
Imports System.Xml
Imports System.Xml.Xpath
Imports System.Xml.XPath.XPathNavigator
Imports System.Configuration
''' <summary>
''' Shared helpers for building TreeGrid XML fragments, reading per-organisation XML configuration
''' files and formatting dates.
''' </summary>
Public Class ServiceCommonFunctions
    ''' <summary>
    ''' Creates, but does not attach, a Cfg element whose Code attribute is a fixed string. The
    ''' caller must append it to the grid root.
    ''' </summary>
    Public Shared Function GetTGKey(ByVal XmlDocument As System.Xml.XmlDocument) As System.Xml.XmlElement
        Dim elmCfg As System.Xml.XmlElement = XmlDocument.CreateElement("Cfg")
        elmCfg.SetAttribute("Code", "TREEGRID_LICENSE_CODE")
        Return elmCfg
    End Function
    Public Shared Function GetTGBlank() As String
        ' An empty grid with IO Result "0" and an empty B body, used when there are no rows to
        ' send.
        Return "<Grid><Cfg Code=""TREEGRID_LICENSE_CODE""/><IO Result=""0""/><Body><B></B></Body></Grid>"
    End Function
    ''' <summary>
    ''' Scans the organisation's AddProposal.xml for the text of the option whose dbname equals
    ''' optiondbname and whose ID is "&lt;group&gt;.&lt;option&gt;". The group number is taken from
    ''' the integer part of the ID of an element carrying that dbname. For example, ID "3.0" gives
    ''' group 3, and optionvalue "2" then matches ID "3.2". It returns "" on any exception and
    ''' Nothing when the file ends without a match.
    ''' </summary>
    Public Shared Function xmlread(ByVal optiondbname As String, ByVal optionvalue As String) As String
        Try
            Dim dbname, id, value, obtionshortname As String
            Dim option_val As Integer
            Dim visible As String
            Dim orgpath As String
            Dim orgvalue As Integer
            Dim rd1 As XmlTextReader
            Dim optionname As String
            dbname = ""
            id = ""
            ' The path joins the web-mapped config folder, the OrgShortName app setting and the
            ' file name.
            orgpath = ORGConfigPhysicalPath() & "\" & GetConfigAPPValue("OrgShortName") & "\AddProposal.xml"
            rd1 = New XmlTextReader(orgpath)
            ' With no resolver, the reader does not fetch external entities or DTDs referenced by
            ' the file.
            rd1.XmlResolver = Nothing
            Try
            While rd1.Read
                Select Case rd1.NodeType
                    Case XmlNodeType.Element

                        If rd1.AttributeCount > 0 Then

                            rd1.MoveToFirstAttribute()
                            Dim i As Integer
                            ' Variables id and dbname are not reset between elements. A text node
                            ' is therefore tested against the last values seen on any earlier
                            ' element.
                            For i = 0 To rd1.AttributeCount - 1
                                If rd1.Name = "ID" Then
                                    id = rd1.Value
                                End If
                                If rd1.Name = "dbname" Then
                                    dbname = rd1.Value
                                End If
                                If rd1.Name = "tovisible" Then
                                    visible = rd1.Value
                                End If

                                If rd1.Name = "ShortName" Then
                                    obtionshortname = rd1.Value
                                End If
                                If rd1.Name = "option" Then
                                    ' A non-numeric "option" attribute makes the conversion throw,
                                    ' which ends the scan with "".
                                    option_val = CType(rd1.Value, Integer)
                                End If
                                rd1.MoveToNextAttribute()
                                ' .MoveToNextAttribute brings it to the next attribute in the TEXTREADER
                                If dbname = optiondbname Then
                                    Dim temp_val() As String = Split(id, ".")
                                    If temp_val.Length > 0 Then
                                        ' The first segment before "." is assigned to an Integer.
                                        ' For ID "3.1" this gives 3.
                                        orgvalue = temp_val(0)
                                    End If
                                End If

                            Next ' here the FOR loop brings it to next iteration if the ATTRIBUTECOUNT is greater than I

                        End If

                    Case XmlNodeType.Text
                        optionname = rd1.Value
                        ' Val turns optionvalue into a number, so "02" becomes "2" in the compared
                        ' ID.
                        Dim checkvalue As String = orgvalue & "." & Val(optionvalue)
                        If dbname = optiondbname And id = checkvalue Then
                            rd1.Close()
                            Return optionname
                        End If
                End Select


            End While
            Finally
                rd1.Close()
            End Try

        Catch ex As Exception
            Return ""

        End Try
    End Function
    Public Shared Function GetConfigValue(ByVal psKey As String) As String
        Return GetConfigValues(psKey)
    End Function

    ''' <summary>
    ''' Reads the value attribute of the summary/add element whose key equals psKey in the
    ''' organisation's ConfigParameters.xml. A missing file returns "", and any exception while
    ''' reading returns "".
    ''' </summary>
    Public Shared Function GetConfigValues(ByVal psKey As String) As String
        Dim ConfigValue As String = ""
        Dim strConfigParameterPath As String
        Try
            strConfigParameterPath = ORGConfigPhysicalPath() & "\" & GetConfigAPPValue("OrgShortName") & "\ConfigParameters.xml"
            If File.Exists(strConfigParameterPath) Then
                Dim doc As New XPathDocument(strConfigParameterPath)
                Dim nav As XPathNavigator = doc.CreateNavigator()
                ' The key is placed inside single quotes in the XPath, so a key containing a quote
                ' makes the expression invalid and the method returns "" through the handler.
                Dim iter As XPathNodeIterator = nav.Select("summary/add[@key='" & psKey & "']")
                Dim res As Boolean
                iter.MoveNext()
                iter.Current.MoveToFirstAttribute()
                res = True
                ' Walks the matched element's attributes and keeps the one named "value".
                Do While res
                    If iter.Current.Name.ToString = "value" Then
                        ConfigValue = iter.Current.Value.ToString
                    End If
                    res = iter.Current.MoveToNextAttribute

                Loop
            End If
            Return ConfigValue
        Catch ex As Exception
            ConfigValue = ""
            Return ConfigValue
        End Try
    End Function

    ''' <summary>
    ''' Swaps the first two "/" parts and formats the result. For example, "a/b/c" becomes "b/a/c"
    ''' before parsing. Input with fewer than three parts throws. Empty input returns Nothing.
    ''' </summary>
    Public Shared Function convertdate(ByVal sdate As String) As String
        Dim strdate As String
        Dim strArray() As String
        If sdate.ToString <> "" Then
            strArray = sdate.ToString.Split("/")
            strdate = (strArray(1)) + "/" + (strArray(0)) + "/" + (strArray(2))
            convertdate = FormatDateDDMMMMYYYY(strdate)
        Else
        End If

    End Function
    Public Shared Function FormatDateDDMMMMYYYY(ByVal sdate As String) As String
        If Trim(sdate) = "" Then
            Return ""
        End If
        ' Parsing uses the current culture, but output uses en-US month names.
        Return CType(sdate, DateTime).ToString("dd MMMM, yyyy", System.Globalization.CultureInfo.CreateSpecificCulture("en-US")).ToString
    End Function
    ''' <summary>
    ''' Produces day/month/year without zero padding, so day 5 of month 3 gives "5/3/" followed by
    ''' the year. Years up to 1900 return Nothing.
    ''' </summary>
    Public Shared Function convertdate(ByVal sdate As Date) As String
        Dim strdate As String
        If sdate.Year > 1900 Then
            strdate = (sdate.Day) & "/" & (sdate.Month) & "/" & (sdate.Year)
            convertdate = strdate
        Else
        End If
    End Function

    ''' <summary>
    ''' Exact, case-sensitive match against each comma-separated entry, with no trimming. For
    ''' example, "2" is not found in "1, 2" because that entry is " 2".
    ''' </summary>
    Public Shared Function checkIDAvailable(ByVal sIDForCheck As String, ByVal sIDsFromCheck As String) As Boolean
        Dim sRoles() As String
        Dim i As Integer
        sRoles = sIDsFromCheck.ToString.Split(",")
        checkIDAvailable = False
        If sRoles.Length > 0 Then
            For i = 0 To sRoles.Length - 1
                If sIDForCheck = sRoles(i) Then
                    checkIDAvailable = True
                    Exit Function
                End If
            Next
        End If
    End Function
    Public Shared Function ORGConfigPhysicalPath() As String
        ORGConfigPhysicalPath = ORGPhysicalPath() + "/ConfigXML"
    End Function
    Public Shared Function ORGPhysicalPath() As String
        ' Needs a current HTTP request. The folder is mapped from the site root path
        ' "/BPAMSClient".
        ORGPhysicalPath = Web.HttpContext.Current.Request.MapPath("/BPAMSClient") + "/seConfigFiles"
    End Function
    Public Shared Function GetConfigAPPValue(ByVal psKey As String) As String
        ' A missing key yields Nothing, which string concatenation in callers treats as empty.
        Return ConfigurationSettings.AppSettings(psKey)
    End Function
    ''' <summary>
    ''' The TreeGrid number format of a cell, e.g. (",", ".", "2", "0") gives "#,##0.00": group
    ''' separator, decimal separator, number of decimals and the digits always shown before it.
    ''' </summary>
    Public Shared Function GetTGFormat(ByVal sGroupSeparator As String, ByVal sDecimalSeparator As String, ByVal sDecimals As String, ByVal sIntegerDigits As String) As String
        ' At least one integer zero is always written. For example, (" ", ",", "0", "0") gives "#
        ' ##0" with no decimal part, because zero decimals skip the next line.
        Dim sFormat As String = "#" & sGroupSeparator & "##" & New String("0"c, Math.Max(1, Val(sIntegerDigits)))
        If Val(sDecimals) > 0 Then sFormat &= sDecimalSeparator & New String("0"c, Val(sDecimals))
        Return sFormat
    End Function

    ''' <summary>The TreeGrid Lang/Format element of the grid's separators and digit grouping.</summary>
    Public Shared Function GetNumberFormat(ByVal xmlDoc As System.Xml.XmlDocument, ByVal sDecimalSeparator As String, ByVal sGroupSeparator As String, ByVal sGrouping As String) As System.Xml.XmlElement
        Dim elmFormat As System.Xml.XmlElement = xmlDoc.CreateElement("Format")
        ' Separator and grouping values are written verbatim, with no validation.
        elmFormat.SetAttribute("DecimalSeparator", sDecimalSeparator)
        elmFormat.SetAttribute("GroupSeparator", sGroupSeparator)
        elmFormat.SetAttribute("Grouping", sGrouping)
        Return elmFormat
    End Function

    Public Shared Function GetTGError(ByVal sErr As String) As String
        ' An empty message is replaced with a generic one. The message is placed inside an escaped
        ' red italic span in the Html attribute of a Solid row with id NoData, while the body
        ' stays empty.
        If sErr = String.Empty Then sErr = "Error occurred while fetching record(s).. Please contact to support team..!!"
        Return "<Grid><Cfg Code=""TREEGRID_LICENSE_CODE""/><IO Result=""0""/><Solid><CI id=""NoData"" Html=""&lt;span style='color:red;font-style:italic;'&gt;" & sErr & "&lt;/span&gt;""/></Solid><Body><B></B></Body></Grid>"
    End Function

End Class
