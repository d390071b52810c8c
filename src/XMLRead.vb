' Looks up option entries in the AddProposal.xml file under the configured organisation path and
' the session's project folder. Each function reads the file forward with XmlTextReader. On every
' element it records the ID and dbname attributes and derives a numeric prefix from the ID of an
' element whose dbname matches. At the first text node where the current dbname matches and the ID
' equals prefix "." value, xmlread returns the text and xmlreadShortName returns the ShortName
' attribute. Both return "" on any exception. With no match, the Try block ends without a Return,
' so the String function yields Nothing.
Imports System.Xml

''' <summary>
''' 	Summary of XMLRead.
''' </summary>
Public Class XMLRead
	''' <summary>
	''' Returns the element text of the option entry identified by database name and option value.
	''' </summary>
	Public Shared Function xmlread(optiondbname As string, optionvalue As String) as String
        Dim optionreader As XmlTextReader = Nothing
        Try

            Dim Strarray() As String
            Dim availabledbname As String
            Dim dblen As Integer
            Dim optionno As Integer
            Dim id As String

            Dim sXmlFilePath As String
            availabledbname = ""
            id = ""


            ' The file path is built from the organisation config path and the session's project
            ' code, so each project has its own file.
            sXmlFilePath = seConfigBPAMS.Config_Session.ORGConfigPhysicalPath() & "\" & seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.ProjectCode) & "\AddProposal.xml"
            optionreader = New XmlTextReader(sXmlFilePath)
            ' Without a resolver, external resources referenced by the file are not fetched.
            optionreader.XmlResolver = Nothing
            While optionreader.Read()

                Select Case optionreader.NodeType

                    ' id and availabledbname are not cleared between elements, so an element
                    ' lacking those attributes keeps the values from the last element that had
                    ' them.
                    Case XmlNodeType.Element ' The node is an element.
                        If (optionreader.AttributeCount > 0) Then
                            Dim atno As Integer
                            optionreader.MoveToFirstAttribute()


                            For atno = 0 To optionreader.AttributeCount - 1

                                If optionreader.Name = "ID" Then

                                    id = optionreader.Value
                                End If
                                If optionreader.Name = "dbname" Then

                                    availabledbname = optionreader.Value
                                End If
                                If optionreader.Name = "tovisible" Then

                                    Dim optionvisible As String = optionreader.Value

                                End If
                                If optionreader.Name = "ShortName" Then

                                    Dim dbvisible As String = optionreader.Value

                                End If
                                If optionreader.Name = "option" Then
                                    ' Assigning the attribute string to an Integer throws on a
                                    ' non-numeric value, and the catch then returns "".
                                    optionno = optionreader.Value

                                End If

                                optionreader.MoveToNextAttribute()
                                ' After each attribute, once dbname matches and an ID is known,
                                ' dblen takes the whole-number part of the ID. For example, ID
                                ' "3.1" gives 3. A non-numeric part throws and ends in "".
                                If availabledbname = optiondbname AndAlso id <> "" Then
                                    Strarray = Split(id, ".")
                                    If Strarray.Length > 0 Then
                                        dblen = Strarray(0)
                                    End If

                                End If
                            Next
                        End If


                    ' Only text nodes trigger the comparison, so an option element with no text
                    ' content can never be returned.
                    Case XmlNodeType.Text ' Display the text in each element.
                        Dim optiondescriptionstr As String = optionreader.Value
                        ' Val normalises the value, so with prefix 3, both "2" and "02" build
                        ' "3.2".
                        Dim idstr As String = dblen & "." & Val(optionvalue)


                        If availabledbname = optiondbname And id = idstr Then

                            ' Returns at the first match, so when entries repeat, the earliest one
                            ' in document order wins.
                            optionreader.Close()
                            Return optiondescriptionstr

                        End If


                    Case XmlNodeType.EndElement

                End Select
            End While


            optionreader.Close()
        Catch ex As Exception
            Return ""
        Finally
            If optionreader IsNot Nothing Then optionreader.Close()
        End Try

    End Function
	''' <summary>
	''' Same scan as xmlread, but it returns the ShortName attribute of the matching entry instead
	''' of its text.
	''' </summary>
	Public Shared Function xmlreadShortName(optiondbname As String, optionvalue As String) As String
        Dim optionreader As XmlTextReader = Nothing
        Try
            Dim Strarray() As String
            Dim availabledbname As String
            Dim dblen As Integer
            Dim optionno As Integer
            Dim id As String
            Dim ShortName As String

            Dim sXmlFilePath As String


            sXmlFilePath = seConfigBPAMS.Config_Session.ORGConfigPhysicalPath() & "\" & seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.ProjectCode) & "\AddProposal.xml"
            optionreader = New XmlTextReader(sXmlFilePath)
            optionreader.XmlResolver = Nothing
            While optionreader.Read()
                Select Case optionreader.NodeType
                    Case XmlNodeType.Element ' The node is an element.
                        If (optionreader.AttributeCount > 0) Then
                            Dim atno As Integer
                            optionreader.MoveToFirstAttribute()
                            For atno = 0 To optionreader.AttributeCount - 1
                                If optionreader.Name = "ID" Then
                                    id = optionreader.Value
                                End If
                                If optionreader.Name = "dbname" Then
                                    availabledbname = optionreader.Value
                                End If
                                If optionreader.Name = "tovisible" Then
                                    Dim optionvisible As String = optionreader.Value
                                End If
                                If optionreader.Name = "ShortName" Then
                                    ' ShortName keeps the last value seen and is not cleared per
                                    ' element, so a matching element without ShortName returns the
                                    ' previous element's value.
                                    ShortName = optionreader.Value
                                End If
                                If optionreader.Name = "option" Then
                                    optionno = optionreader.Value
                                End If
                                optionreader.MoveToNextAttribute()
                                If availabledbname = optiondbname AndAlso id <> "" Then
                                    Strarray = Split(id, ".")
                                    If Strarray.Length > 0 Then
                                        dblen = Strarray(0)
                                    End If
                                End If
                            Next
                        End If
                    Case XmlNodeType.Text ' Display the text in each element.
                        Dim optiondescriptionstr As String = ShortName
                        ' Unlike xmlread, the value is not passed through Val, so "02" builds
                        ' "3.02" and does not match an ID of "3.2".
                        Dim idstr As String = dblen & "." & optionvalue
                        If availabledbname = optiondbname And id = idstr Then
                            optionreader.Close()
                            Return optiondescriptionstr
                        End If
                    Case XmlNodeType.EndElement

                End Select
            End While
            optionreader.Close()
        Catch ex As Exception
            Return ""
        Finally
            If optionreader IsNot Nothing Then optionreader.Close()
        End Try
    End Function

End Class
