// Stand-in for the TreeGrid client component (GridE.js), written from what the pages and the
// services of src/ hand it. Each <bdo Layout_Url=".." Data_Url="<asmx>/<Method>" Data_Method="Post"
// Data_Param_<name>="<value>"> element becomes a grid: the layout XML gives the columns
// (<Cols><C Name=.. Type=.. Visible=.. CanEdit=.. Enum=.. EnumKeys=../></Cols>, also LeftCols/RightCols),
// the captions (<Header <col>="caption"/>) and <Cfg Editing="0"> for a grid that is only shown; the
// data (the Data_Param_* values posted as form fields, or in the query string when Data_Method is
// Get; raw <Grid> XML or inside an ASMX <string>/<anyType> wrapper) gives the rows
// (<Body><B><I <col>=".."/></B></Body>, nested I for children; a row with Visible="0" stays in
// Rows and in GetXmlData, hidden from view). A row's <col>Type, <col>Enum,
// <col>EnumKeys and <col>CanEdit (and CanEdit of the whole row) override the column's.
// Link and Html columns render as HTML; Icon values (|url|width|height|...) and <col>Icon as images; Enum and
// Radio cells show the text of their value (keys from EnumKeys, else the item's index); Bool cells
// a check box. Where editing is allowed (CanEdit not 0, not Html/Link/Icon, no OnClick), a click on
// a Text/Lines/Int/Float/Date cell opens an input, Enum cells are drop-downs, Bool check boxes,
// Radio a radio list and File a file input (the value is the picked file's name; the file is kept
// with the row, Grid.GetFile(Row, col)). A changed value stays on the row (Grid.Rows) and calls
// Grids.OnAfterValueChanged(Grid, Row, col, value). Grids.OnReady(Grid), when set, runs once the
// columns are read, before the rows are drawn. <col>Class sets a cell's class; a column's OnClick
// (script with Row, the row's attributes, and Grid) runs when its cell is clicked.
// <Cfg Adding="1"> adds an Add button under the grid. Grid members: Rows, Cols (also by name),
// Source, GetValue, SetValue, GetFile, AddRow, DeleteRow, SetFilter, GetXmlData(type "Body" or
// "Changes", comma list of attributes) and Reload.
// An <IO Result<0 Message=..> or an empty body shows its message (Solid/CI id="NoData" Html).
// The licence code the services write in <Cfg Code=..> is not read.
(function () {
    var Grids = window.Grids = window.Grids || [];

    function parseXml(s) {
        var d = new DOMParser().parseFromString(s, "text/xml");
        var r = d.documentElement;
        // An ASMX service wraps its result in <string> (or <anyType>): the grid XML is its text.
        if (r && r.nodeName != "Grid" && r.textContent.replace(/^\s+/, "").charAt(0) == "<") d = new DOMParser().parseFromString(r.textContent, "text/xml");
        return d;
    }

    function request(url, method, params, done) {
        var x = new XMLHttpRequest();
        var body = null, p = [];
        for (var k in params) p.push(encodeURIComponent(k) + "=" + encodeURIComponent(params[k]));
        if (method == "POST") body = p.join("&");
        else if (p.length) url += (url.indexOf("?") < 0 ? "?" : "&") + p.join("&");
        x.open(method, url, true);
        if (body != null) x.setRequestHeader("Content-Type", "application/x-www-form-urlencoded");
        x.onreadystatechange = function () {
            if (x.readyState == 4) done(x.status == 200 ? x.responseText : null, x.status);
        };
        x.send(body);
    }

    function children(el, name) {
        var r = [];
        if (!el) return r;
        for (var n = el.firstChild; n; n = n.nextSibling) if (n.nodeType == 1 && n.nodeName == name) r.push(n);
        return r;
    }

    function first(doc, name) {
        var l = doc ? doc.getElementsByTagName(name) : [];
        return l.length ? l[0] : null;
    }

    function attrs(el) {
        var o = {};
        for (var i = 0; i < el.attributes.length; i++) o[el.attributes[i].name] = el.attributes[i].value;
        return o;
    }

    function columns(layout) {
        var cols = [];
        ["LeftCols", "Cols", "RightCols"].forEach(function (part) {
            var p = first(layout, part);
            children(p, "C").forEach(function (c) { cols.push(attrs(c)); });
        });
        return cols;
    }

    function noDataText(docs) {
        for (var i = 0; i < docs.length; i++) {
            var ci = docs[i] ? docs[i].getElementsByTagName("CI") : [];
            for (var j = 0; j < ci.length; j++) if (ci[j].getAttribute("id") == "NoData") return ci[j].getAttribute("Html");
        }
        return "No data";
    }

    // Grid-side state of a row (its table row, its files), kept off the row's enumerable attributes,
    // which the pages post.
    function hidden(row, name, value) {
        Object.defineProperty(row, name, { value: value, writable: true, enumerable: false, configurable: true });
    }

    function attr(grid, row, name, suffix) {
        var v = row[name + suffix];
        if (v == null && grid.Cols[name]) v = grid.Cols[name][suffix];
        return v;
    }

    // An Enum string's items: its first character separates them ("|Yes|No").
    function list(s) {
        return s ? String(s).substring(1).split(String(s).charAt(0)) : [];
    }

    function enumItems(grid, row, name) {
        var texts = list(attr(grid, row, name, "Enum")), keys = list(attr(grid, row, name, "EnumKeys"));
        return texts.map(function (t, i) { return { text: t, key: keys.length ? keys[i] : String(i) }; });
    }

    function typeOf(grid, row, col) {
        return (attr(grid, row, col.Name, "Type") || "Text").toLowerCase();
    }

    function canEdit(grid, row, col) {
        if (grid.Cfg.Editing == "0" || col.OnClick) return false;
        if (["html", "link", "icon"].indexOf(typeOf(grid, row, col)) >= 0) return false;
        var v = row[col.Name + "CanEdit"];
        if (v == null) v = row.CanEdit;
        if (v == null) v = col.CanEdit;
        return v != "0";
    }

    function change(grid, row, name, value) {
        row[name] = value;
        hidden(row, "_Changed", 1);
        if (typeof Grids.OnAfterValueChanged == "function") Grids.OnAfterValueChanged(grid, row, name, value);
    }

    // The input of a typed cell: opened by a click, its value kept on Enter or when it loses focus.
    function openEditor(td, col, row, grid, type) {
        if (td.querySelector("input,textarea")) return;
        var ed = document.createElement(type == "lines" ? "textarea" : "input");
        ed.value = row[col.Name] == null ? "" : row[col.Name];
        td.textContent = "";
        td.appendChild(ed);
        ed.focus();
        var done = false;
        function commit() {
            if (done) return;
            done = true;
            var v = ed.value;
            if (type == "int" && v != "") v = isNaN(parseInt(v, 10)) ? "" : String(parseInt(v, 10));
            if (type == "float" && v != "") v = isNaN(parseFloat(v)) ? "" : String(parseFloat(v));
            if (v !== (row[col.Name] == null ? "" : row[col.Name])) change(grid, row, col.Name, v);
            cell(td, col, row, grid);
        }
        ed.onblur = commit;
        ed.onkeydown = function (e) { if (e.keyCode == 13 && type != "lines") commit(); };
    }

    function cell(td, col, row, grid) {
        var name = col.Name, v = row[name];
        if (v == null) v = "";
        v = String(v);
        var type = typeOf(grid, row, col), edit = canEdit(grid, row, col);
        td.innerHTML = "";
        td.onclick = null;
        if (type == "html") {
            td.innerHTML = v;
        } else if (type == "link" && v.indexOf("<") < 0 && v != "") {
            // A Link value is url|text|target.
            var p = v.split("|"), a = document.createElement("a");
            a.href = p[0];
            a.textContent = p.length > 1 ? p[1] : p[0];
            if (p.length > 2) a.target = p[2];
            td.appendChild(a);
        } else if (type == "link") {
            td.innerHTML = v;
        } else if (type == "icon") {
            // An Icon value is |url|width|height|...
            var ip = list(v);
            if (v.charAt(0) != "|") ip = [v];
            if (ip[0]) {
                var img = document.createElement("img");
                img.src = ip[0];
                img.alt = name;
                if (ip[1]) img.width = ip[1];
                if (ip[2]) img.height = ip[2];
                td.appendChild(img);
            }
        } else if (type == "bool") {
            var chk = document.createElement("input");
            chk.type = "checkbox";
            chk.checked = v == "1";
            chk.disabled = !edit;
            chk.onchange = function () { change(grid, row, name, chk.checked ? "1" : "0"); };
            td.appendChild(chk);
        } else if ((type == "enum" || type == "radio") && edit) {
            var items = enumItems(grid, row, name);
            if (type == "enum") {
                var sel = document.createElement("select");
                items.forEach(function (it) {
                    var o = document.createElement("option");
                    o.value = it.key;
                    o.textContent = it.text;
                    o.selected = it.key == v;
                    sel.appendChild(o);
                });
                sel.onchange = function () { change(grid, row, name, sel.value); };
                td.appendChild(sel);
            } else {
                var group = grid.id + "_" + name + "_" + (grid.Radios = (grid.Radios || 0) + 1);
                items.forEach(function (it) {
                    var label = document.createElement("label"), r = document.createElement("input");
                    r.type = "radio";
                    r.name = group;
                    r.value = it.key;
                    r.checked = it.key == v;
                    r.onchange = function () { if (r.checked) change(grid, row, name, r.value); };
                    label.appendChild(r);
                    label.appendChild(document.createTextNode(it.text + " "));
                    td.appendChild(label);
                });
            }
        } else if (type == "enum" || type == "radio") {
            var shown = enumItems(grid, row, name).filter(function (it) { return it.key == v; });
            td.textContent = shown.length ? shown[0].text : v;
        } else if (type == "file" && edit) {
            var f = document.createElement("input");
            f.type = "file";
            f.onchange = function () {
                var file = f.files && f.files[0];
                if (!row._Files) hidden(row, "_Files", {});
                row._Files[name] = file;
                change(grid, row, name, file ? file.name : "");
                var n = document.createElement("span");
                n.textContent = " " + (row[name] || "");
                if (td.lastChild && td.lastChild.nodeName == "SPAN") td.removeChild(td.lastChild);
                td.appendChild(n);
            };
            td.appendChild(f);
            if (v != "") {
                var fn = document.createElement("span");
                fn.textContent = " " + v;
                td.appendChild(fn);
            }
        } else {
            td.textContent = v;
            if (edit) {
                td.style.cursor = "text";
                td.onclick = function () { openEditor(td, col, row, grid, type); };
            }
        }
        // A column's (or row's) <col>Icon: an image before the value; its text is the column's caption.
        var icon = attr(grid, row, name, "Icon");
        if (icon) {
            var ic = document.createElement("img");
            ic.src = icon;
            ic.alt = col.Caption || name;
            td.insertBefore(ic, td.firstChild);
        }
        if (row[name + "Class"]) td.className = row[name + "Class"];
        if (col.OnClick) {
            td.style.cursor = "pointer";
            td.onclick = function () { new Function("Row", "Grid", col.OnClick)(row, grid); };
        }
    }

    function drawRow(grid, row, level) {
        var tr = document.createElement("tr");
        tr.setAttribute("data-level", level);
        grid.Cols.forEach(function (c, n) {
            var td = document.createElement("td");
            td.setAttribute("data-col", c.Name);
            cell(td, c, row, grid);
            if (n == 0 && level > 0) td.style.paddingLeft = (level * 16) + "px";
            tr.appendChild(td);
        });
        hidden(row, "_Tr", tr);
        return tr;
    }

    function addRows(grid, tbody, items, level) {
        items.forEach(function (i) {
            var row = attrs(i);
            grid.Rows.push(row);
            tbody.appendChild(drawRow(grid, row, level));
            addRows(grid, tbody, children(i, "I"), level + 1);
        });
    }

    function xmlText(s) {
        return String(s).replace(/&/g, "&amp;").replace(/</g, "&lt;").replace(/>/g, "&gt;").replace(/"/g, "&quot;");
    }

    function members(grid) {
        grid.GetValue = function (row, col) { return row[col] == null ? "" : row[col]; };
        // The file picked in a row's File cell.
        grid.GetFile = function (row, col) { return row._Files ? row._Files[col] : null; };
        grid.SetValue = function (row, col, value) {
            change(grid, row, col, value == null ? "" : String(value));
            var td = row._Tr && row._Tr.querySelector("td[data-col='" + col + "']");
            if (td) cell(td, grid.Cols[col], row, grid);
        };
        // A new row at the end (or before next), with the column values of def.
        grid.AddRow = function (parent, next, show, id, def) {
            var row = {};
            for (var k in def || {}) row[k] = def[k];
            hidden(row, "_Added", 1);
            var at = next ? grid.Rows.indexOf(next) : -1;
            if (at < 0) grid.Rows.push(row); else grid.Rows.splice(at, 0, row);
            var tbody = grid.Host.querySelector("tbody"), tr = drawRow(grid, row, 0);
            if (tbody) tbody.insertBefore(tr, next && next._Tr ? next._Tr : null);
            var msg = grid.Host.querySelector(".TGMessage");
            if (msg) msg.parentNode.removeChild(msg);
            filter(grid);
            return row;
        };
        grid.DeleteRow = function (row) {
            var at = grid.Rows.indexOf(row);
            if (at >= 0) grid.Rows.splice(at, 1);
            if (row._Tr && row._Tr.parentNode) row._Tr.parentNode.removeChild(row._Tr);
        };
        // Shows only the rows whose cols (comma list, all when empty) hold the text; an empty text
        // drops the filter.
        grid.SetFilter = function (name, text, cols) {
            if (text == null || text === "") delete grid.Filters[name];
            else grid.Filters[name] = { text: String(text).toLowerCase(), cols: cols ? cols.split(",") : null };
            filter(grid);
        };
        // The rows as <Grid><Body><B><I/>..</B></Body></Grid>: all rows ("Body") or the added and
        // changed ones ("Changes"), with the attributes named in attrs (all when empty).
        grid.GetXmlData = function (type, attrs) {
            var names = attrs ? attrs.split(",") : null, s = "<Grid><Body><B>";
            grid.Rows.forEach(function (row) {
                if (type == "Changes" && !row._Added && !row._Changed) return;
                s += "<I";
                (names || Object.keys(row)).forEach(function (k) {
                    if (row[k] != null && typeof row[k] != "object") s += " " + k + "=\"" + xmlText(row[k]) + "\"";
                });
                s += "/>";
            });
            return s + "</B></Body></Grid>";
        };
    }

    function filter(grid) {
        grid.Rows.forEach(function (row) {
            var shown = true;
            for (var n in grid.Filters) {
                var f = grid.Filters[n], cols = f.cols || Object.keys(row), hit = false;
                cols.forEach(function (c) { if (String(row[c] == null ? "" : row[c]).toLowerCase().indexOf(f.text) >= 0) hit = true; });
                if (!hit) shown = false;
            }
            if (row._Tr) row._Tr.style.display = shown && row.Visible != "0" ? "" : "none";
        });
    }

    function render(grid, layout, data) {
        var host = grid.Host;
        host.innerHTML = "";
        var cols = columns(layout);
        if (cols.length == 0) cols = columns(data);
        grid.Cfg = {};
        [data, layout].forEach(function (d) {
            var c = first(d, "Cfg"), o = c ? attrs(c) : {};
            for (var k in o) grid.Cfg[k] = o[k];
        });
        grid.Rows = [];
        // OnReady may set a column's Enum or Visible: the shown columns are taken after it.
        for (var pass = 0; pass < 2; pass++) {
            grid.Cols = cols.filter(function (c) { return c.Visible != "0"; });
            cols.forEach(function (c) { grid.Cols[c.Name] = c; });
            if (pass == 0 && typeof Grids.OnReady == "function") Grids.OnReady(grid);
        }
        var table = document.createElement("table");
        table.className = "TGTable";
        table.id = grid.id;
        table.border = "1";
        table.cellSpacing = "0";
        var header = first(layout, "Header") || first(data, "Header");
        var thead = document.createElement("thead"), htr = document.createElement("tr");
        grid.Cols.forEach(function (c) {
            var th = document.createElement("th");
            var cap = header ? header.getAttribute(c.Name) : null;
            th.innerHTML = c.Caption = cap != null ? cap : c.Name;
            htr.appendChild(th);
        });
        thead.appendChild(htr);
        table.appendChild(thead);
        var tbody = document.createElement("tbody");
        children(first(data, "Body"), "B").forEach(function (b) { addRows(grid, tbody, children(b, "I"), 0); });
        table.appendChild(tbody);
        host.appendChild(table);
        // <Cfg Adding="1">: a button that adds a blank row.
        if (grid.Cfg.Adding == "1" && grid.Cfg.Editing != "0") {
            var add = document.createElement("button");
            add.type = "button";
            add.className = "TGAdd";
            add.textContent = "Add";
            add.onclick = function () { grid.AddRow(); };
            host.appendChild(add);
        }
        filter(grid);
        var io = first(data, "IO"), msg = null;
        if (io && parseInt(io.getAttribute("Result") || "0", 10) < 0) msg = io.getAttribute("Message") || "Error";
        else if (grid.Rows.length == 0) msg = noDataText([data, layout]);
        if (msg != null) {
            var div = document.createElement("div");
            div.className = "TGMessage";
            div.innerHTML = msg;
            host.appendChild(div);
        }
        if (typeof window.TGOnRendered == "function") window.TGOnRendered(grid);
    }

    function load(grid) {
        var bdo = grid.Source, params = {};
        for (var i = 0; i < bdo.attributes.length; i++) {
            var n = bdo.attributes[i].name;
            if (n.toLowerCase().indexOf("data_param_") == 0) params[n.substring(11)] = bdo.attributes[i].value;
        }
        var layoutUrl = bdo.getAttribute("Layout_Url"), dataUrl = bdo.getAttribute("Data_Url");
        var method = (bdo.getAttribute("Data_Method") || "Get").toUpperCase();
        var layout = null;
        function data() {
            if (!dataUrl) { render(grid, layout, null); return; }
            request(dataUrl, method, params, function (s, status) {
                if (s == null) { grid.Host.innerHTML = "<div class=\"TGMessage\">Error " + status + " loading data</div>"; return; }
                render(grid, layout, parseXml(s));
            });
        }
        if (layoutUrl) request(layoutUrl, "GET", null, function (s) { if (s != null) layout = parseXml(s); data(); });
        else data();
    }

    function start() {
        var bdos = document.getElementsByTagName("bdo");
        for (var i = 0; i < bdos.length; i++) {
            var b = bdos[i];
            if (!b.getAttribute("Data_Url") && !b.getAttribute("Layout_Url")) continue;
            var grid = { id: b.id || ("TreeGrid" + Grids.length), Source: b, Host: b, Rows: [], Cols: [], Cfg: {}, Filters: {} };
            grid.Reload = (function (g) { return function () { load(g); }; })(grid);
            members(grid);
            Grids.push(grid);
            Grids[grid.id] = grid;
            load(grid);
        }
    }

    if (document.readyState == "loading") document.addEventListener("DOMContentLoaded", start);
    else start();
})();
