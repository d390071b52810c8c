Imports System.Text.RegularExpressions

''' <summary>Note sheets: an officer writes, edits and reads the remarks on a proposal's file.</summary>
Public Class NoteSheetTests
    Implements IClassFixture(Of Site)
    Private ReadOnly oSite As Site
    ''' <summary>
    ''' This is the English, single-language view of proposal 1 (iCheck=0, isMultiLang=0). The
    ''' Devanagari and multi-language tests fetch their own variants so they can compare them with
    ''' this one.
    ''' </summary>
    Private Const View As String = "ViewNoteSheet.aspx?iProposalID=1&iID=1&iCheck=0&isMultiLang=0"

    Public Sub New(ByVal site As Site)
        oSite = site
    End Sub

    ''' <summary>
    ''' Fetches the note sheet form first so the postback carries that page's state. It then posts
    ''' SavePrint with the HTML in radEdNoteSheet. Callers ignore the returned string and read
    ''' b.Html, which holds the same response.
    ''' </summary>
    Private Function WriteNote(ByVal b As Browser, ByVal sHtml As String) As String
        b.Get("NoteSheet.aspx?iProposalId=1&iID=1&iCheck=0&isMultiLang=0")
        Return b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "SavePrint"}, {"radEdNoteSheet", sHtml}})
    End Function

    <Fact>
    Public Sub OfficerWritesANoteAndTheHistoryShowsItToAll()
        Dim b As New Browser(oSite)
        b.Login("ee")
        WriteNote(b, "<p>Setbacks <b>checked</b> against the plan.</p>")
        ' A successful new note answers with a script that reloads the opener window. The edit in
        ' the next test answers with window.close() instead.
        Assert.Contains("window.opener.location.reload();", b.Html)

        b.Get(View)
        Assert.Contains("TMP/2024/0001", b.TextOf("lblProposalNo"))
        Assert.Equal("Demo Architect", b.TextOf("lblArchitectName"))
        Assert.Contains("Demo Executive Engineer", b.Html)
        ' The view shows the stored note with its markup HTML-escaped, so the tags appear as text
        ' and are not rendered.
        Assert.Contains("&lt;p&gt;Setbacks &lt;b&gt;checked&lt;/b&gt; against the plan.&lt;/p&gt;", b.Html)
        ' The note id is taken from the Edit(id,0,0) link, which only the writer's view carries.
        ' An empty match fails the next assert.
        Dim sNoteID = Regex.Match(b.Html, "onclick=""Edit\((\d+),0,0\)").Groups(1).Value
        Assert.NotEqual("", sNoteID)
        ' The attachment link carries the same note id, which ties both links to the one remark.
        Assert.Contains("Attachment(" & sNoteID & ",1,9)", b.Html)
        ' The writer's own view has no toolbar; another officer gets the toolbar and no edit link.
        Assert.DoesNotContain("id=""btnAdd""", b.Html)
        ' A second Browser gives the other officer a separate session, so both views of the same
        ' sheet can be compared within one test.
        Dim o As New Browser(oSite)
        o.Login("bi")
        o.Get(View)
        Assert.Contains("id=""btnAdd""", o.Html)
        Assert.Equal("NoteSheet.aspx?iProposalId=", o.ValueOf("hidPath"))
        ' Only the "Edit(" + id + "," prefix is checked, so the assert fails if any edit link to
        ' this note appears, whatever its other arguments.
        Assert.DoesNotContain("Edit(" & sNoteID & ",", o.Html)
    End Sub

    <Fact>
    Public Sub EditingANoteRewritesItInPlace()
        Dim b As New Browser(oSite)
        b.Login("ae")
        WriteNote(b, "<p>Road width 9 m.</p>")
        ' The note is found by its Remarks text without tags, while Description keeps the posted
        ' HTML, as the final assert shows. The trailing % in the LIKE allows for whatever follows
        ' the text.
        Dim sNoteID = oSite.Query("SELECT Id FROM B_ScrutinyRemarks WHERE Remarks LIKE 'Road width 9 m.%'")
        ' Passing the note id as iAttachID with ival=1 opens the form on the existing remark
        ' instead of a blank one.
        b.Get("NoteSheet.aspx?iProposalId=1&iID=1&iAttachID=" & sNoteID & "&ival=1&iCheck=0&isMultiLang=0")
        Assert.Contains("&lt;p&gt;Road width 9 m.&lt;/p&gt;", b.Html)
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "SavePrint"}, {"radEdNoteSheet", "<p>Road width 12 m.</p>"}})
        ' The edited note answers with window.close(), unlike the opener reload after a new note.
        Assert.Contains("window.close();", b.Html)

        b.Get(View)
        Assert.Contains("Road width 12 m.", b.Html)
        Assert.DoesNotContain("Road width 9 m.", b.Html)
        ' After the edit, Description holds the new HTML exactly as posted. The row keeps the id
        ' it had, so the edit rewrote the row and added none.
        Assert.Equal("<p>Road width 12 m.</p>|18", oSite.Query("SELECT Description, AuthorityId FROM B_ScrutinyRemarks WHERE Id = " & sNoteID))
    End Sub

    <Fact>
    Public Sub NoteSheetRefusesAnEmptyOrOverlongRemark()
        Dim b As New Browser(oSite)
        b.Login("ce")
        ' The row count taken before both refused saves must equal the count after them, which
        ' proves that neither save inserted a row.
        Dim sBefore = oSite.Query("SELECT COUNT(*) FROM B_ScrutinyRemarks")
        WriteNote(b, "")
        Assert.Contains("alert('Please Input Remark.');", b.Html)
        ' The posted text is 3 + 3990 + 4 = 3997 characters once the <p> tags are counted. This
        ' must be refused with the 3990-character message.
        WriteNote(b, "<p>" & New String("x"c, 3990) & "</p>")
        Assert.Contains("alert('You are not allowed to enter more than 3990 Characters.');", b.Html)
        Assert.Equal(sBefore, oSite.Query("SELECT COUNT(*) FROM B_ScrutinyRemarks"))
    End Sub

    <Fact>
    Public Sub DevanagariNotesAreKeptApartFromEnglishOnes()
        Dim b As New Browser(oSite)
        b.Login("bo")
        ' The form is opened with iCheck=1 and RdoLangaugeCheck 2, and a Devanagari note is saved
        ' through the rich editor.
        b.Get("NoteSheet.aspx?iProposalId=1&iID=1&iCheck=1&isMultiLang=0")
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "SavePrint"}, {"radEdNoteSheet", "<p>भूखंड की सीमा सत्यापित</p>"}, {"RdoLangaugeCheck", "2"}})
        ' The other layout saves by an AJAX request; iCheck 1 marks the remark Devanagari too.
        b.Get("Bstrp_NoteSheet.aspx?iID=1&iCheck=1")
        ' An empty txtEdNoteSheet must be refused with an alert before anything is saved.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Save"}, {"txtEdNoteSheet", ""}})
        Assert.Contains("alert('Please add your Remark.');", b.Html)
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Save"}, {"txtEdNoteSheet", "नक्शा <b>स्वीकृत</b>"}})
        ' The function's declaration is removed before the check. Contains can then pass only if
        ' the response calls clkWindowclose() somewhere else, which is the success answer of this
        ' layout.
        Assert.Contains("clkWindowclose()", Regex.Replace(b.Html, "function clkWindowclose\(\)", ""))

        b.Get("ViewNoteSheet.aspx?iProposalID=1&iID=1&iCheck=1&isMultiLang=0")
        Assert.Contains("भूखंड की सीमा सत्यापित", b.Html)
        Assert.Contains("नक्शा &lt;b&gt;स्वीकृत&lt;/b&gt;", b.Html)
        ' Each tag in the posted text becomes one space in Remarks. "<b>" after the existing space
        ' gives two spaces between the words, and "</b>" gives one at the end. Description keeps
        ' the markup. LanguageId is 1.
        Assert.Equal("नक्शा  स्वीकृत |1", oSite.Query("SELECT Remarks, LanguageId FROM B_ScrutinyRemarks WHERE Description LIKE 'नक्शा%'"))
        b.Get(View)
        ' The English view does not list a Devanagari remark, so the two sheets stay apart.
        Assert.DoesNotContain("स्वीकृत", b.Html)
    End Sub

    <Fact>
    Public Sub MultiLanguageSheetTakesPlainTextAndItsLanguage()
        Dim b As New Browser(oSite)
        b.Login("adtp")
        b.Get("NoteSheet.aspx?iProposalId=1&iID=1&iCheck=0&isMultiLang=1")
        ' The multi-language form posts plain text in txtRemarks instead of HTML in
        ' radEdNoteSheet.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "SavePrint"}, {"txtRemarks", "Zoning permits residential use."}})
        Assert.Contains("window.close();", b.Html)
        ' An exact match finds the note because plain text is stored in Remarks unchanged.
        Dim sNoteID = oSite.Query("SELECT Id FROM B_ScrutinyRemarks WHERE Remarks = 'Zoning permits residential use.'")
        ' Edited in Devanagari, the remark takes that language.
        b.Get("NoteSheet.aspx?iProposalId=1&iID=1&iAttachID=" & sNoteID & "&ival=1&iCheck=0&isMultiLang=1")
        ' Trim absorbs any whitespace around the textarea's text.
        Assert.Equal("Zoning permits residential use.", b.TextOf("txtRemarks").Trim())
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "SavePrint"}, {"txtRemarks", "आवासीय उपयोग अनुमत"}, {"RdoLangaugeCheck", "2"}})
        ' After the edit the same row holds the Devanagari text, and its LanguageId has changed to
        ' 1.
        Assert.Equal("आवासीय उपयोग अनुमत|1", oSite.Query("SELECT Remarks, LanguageId FROM B_ScrutinyRemarks WHERE Id = " & sNoteID))

        b.Get("ViewNoteSheet.aspx?iProposalID=1&iID=1&iCheck=0&isMultiLang=1")
        ' The multi-language view renders a Devanagari remark inside an element with its own class
        ' and a 12pt font.
        Assert.Contains("class=""textLangshreeDev"" style=""font-size:12pt;"">आवासीय उपयोग अनुमत<", b.Html)
        ' In the multi-language view the edit link ends with 1, where the single-language view has
        ' 0.
        Assert.Contains("Edit(" & sNoteID & ",0,1)", b.Html)
    End Sub

    <Fact>
    Public Sub ClosedFileOffersNoNewNote()
        ' Message 901 is inserted here directly with State 3. The view of that message is then
        ' expected to offer no new note.
        oSite.Query("INSERT INTO Message (MsgId, State) VALUES (901, 3)")
        Dim b As New Browser(oSite)
        b.Login("comm")
        b.Get("ViewNoteSheet.aspx?iProposalID=1&iID=901&iCheck=0&isMultiLang=0")
        ' The page shows only its empty message and a Back button, with no Add toolbar.
        Assert.Equal("There is no notesheet available !!!", b.TextOf("lblnote"))
        Assert.DoesNotContain("id=""btnAdd""", b.Html)
        Assert.Contains("id=""btnBack""", b.Html)
    End Sub
End Class
