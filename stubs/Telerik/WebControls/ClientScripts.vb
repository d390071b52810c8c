' Stand-in for the client-side scripts of Telerik RadControls: the few browser functions the
' stand-in controls of this library call from their rendered HTML (tab switching, tree and panel
' toggling), and the quoting of text written into a script.
Namespace Telerik.WebControls

    Friend Module ClientScripts

        Private Const TabScript As String =
            "function RadTabStrip_Select(stripId, index, mpId, pvId) {" & vbLf &
            "  var strip = document.getElementById(stripId);" & vbLf &
            "  var items = strip.getElementsByTagName('li');" & vbLf &
            "  for (var i = 0; i < items.length; i++) {" & vbLf &
            "    var on = items[i].getAttribute('data-index') == String(index);" & vbLf &
            "    items[i].className = on ? 'rtsLI rtsSelected' : 'rtsLI';" & vbLf &
            "    items[i].style.fontWeight = on ? 'bold' : 'normal';" & vbLf &
            "    items[i].style.backgroundColor = on ? '#ffffff' : '#e4e4e4';" & vbLf &
            "  }" & vbLf &
            "  document.getElementById(stripId + '_Selected').value = index;" & vbLf &
            "  if (mpId) {" & vbLf &
            "    var mp = document.getElementById(mpId);" & vbLf &
            "    if (mp) {" & vbLf &
            "      var views = mp.childNodes;" & vbLf &
            "      for (var j = 0; j < views.length; j++) {" & vbLf &
            "        if (views[j].nodeType != 1 || views[j].getAttribute('data-rmp') != '1') continue;" & vbLf &
            "        var show = views[j].id == pvId;" & vbLf &
            "        views[j].style.display = show ? '' : 'none';" & vbLf &
            "        if (show) document.getElementById(mpId + '_Selected').value = views[j].getAttribute('data-index');" & vbLf &
            "      }" & vbLf &
            "    }" & vbLf &
            "  }" & vbLf &
            "  return false;" & vbLf &
            "}"

        Private Const ToggleScript As String =
            "function RadControls_Toggle(id, link) {" & vbLf &
            "  var el = document.getElementById(id);" & vbLf &
            "  if (!el) return false;" & vbLf &
            "  var show = el.style.display == 'none';" & vbLf &
            "  el.style.display = show ? '' : 'none';" & vbLf &
            "  if (link && (link.innerHTML == '+' || link.innerHTML == '-')) link.innerHTML = show ? '-' : '+';" & vbLf &
            "  return false;" & vbLf &
            "}"

        ''' <summary>Makes sure the page carries RadTabStrip_Select.</summary>
        Public Sub RegisterTabScript(ByVal page As Page)
            If page Is Nothing Then Return
            page.ClientScript.RegisterClientScriptBlock(GetType(ClientScripts), "RadTabStrip", TabScript, True)
        End Sub

        ''' <summary>Makes sure the page carries RadControls_Toggle (show or hide one element).</summary>
        Public Sub RegisterToggleScript(ByVal page As Page)
            If page Is Nothing Then Return
            page.ClientScript.RegisterClientScriptBlock(GetType(ClientScripts), "RadToggle", ToggleScript, True)
        End Sub

        ''' <summary>The text as a single-quoted script string. Backslashes are kept as they are, so
        ''' a caller's "\n" stays a line break in the script.</summary>
        Public Function JsQuote(ByVal text As String) As String
            If text Is Nothing Then text = ""
            Dim s As String = text.Replace("'", "\'").Replace(vbCr, "").Replace(vbLf, "\n")
            s = s.Replace("</", "<\/")
            Return "'" & s & "'"
        End Function

    End Module

End Namespace
