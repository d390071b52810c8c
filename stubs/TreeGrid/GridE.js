// Stand-in for the TreeGrid client component (GridE.js), written from what the pages and the
// services of src/ hand it. Each <bdo Layout_Url=".." Data_Url="<asmx>/<Method>" Data_Method="Post"
// Data_Param_<name>="<value>"> element becomes a grid: the layout XML gives the columns
// (<Cols><C Name=.. Type=.. Visible=../></Cols>, also LeftCols/RightCols) and the captions
// (<Header <col>="caption"/>); the data (the Data_Param_* values posted as form fields, or in the
// query string when Data_Method is Get; raw
// <Grid> XML or inside an ASMX <string>/<anyType> wrapper) gives the rows (<Body><B><I <col>=".."/></B></Body>,
// nested I for children). Link and Html columns render as HTML; <col>Class sets a cell's class; a
// column's OnClick (script with Row, the row's attributes, and Grid) runs when its cell is clicked.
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

    function cell(td, col, row, grid) {
        var name = col.Name, v = row[name];
        if (v == null) v = "";
        var type = (col.Type || "").toLowerCase();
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
        } else {
            td.textContent = v;
        }
        if (row[name + "Class"]) td.className = row[name + "Class"];
        if (col.OnClick) {
            td.style.cursor = "pointer";
            td.onclick = function () { new Function("Row", "Grid", col.OnClick)(row, grid); };
        }
    }

    function addRows(grid, tbody, items, level) {
        items.forEach(function (i) {
            var row = attrs(i);
            if (row.Visible == "0") return;
            grid.Rows.push(row);
            var tr = document.createElement("tr");
            tr.setAttribute("data-level", level);
            grid.Cols.forEach(function (c, n) {
                var td = document.createElement("td");
                cell(td, c, row, grid);
                if (n == 0 && level > 0) td.style.paddingLeft = (level * 16) + "px";
                tr.appendChild(td);
            });
            tbody.appendChild(tr);
            addRows(grid, tbody, children(i, "I"), level + 1);
        });
    }

    function render(grid, layout, data) {
        var host = grid.Host;
        host.innerHTML = "";
        var cols = columns(layout);
        if (cols.length == 0) cols = columns(data);
        grid.Cols = cols.filter(function (c) { return c.Visible != "0"; });
        grid.Rows = [];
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
            th.innerHTML = cap != null ? cap : c.Name;
            htr.appendChild(th);
        });
        thead.appendChild(htr);
        table.appendChild(thead);
        var tbody = document.createElement("tbody");
        children(first(data, "Body"), "B").forEach(function (b) { addRows(grid, tbody, children(b, "I"), 0); });
        table.appendChild(tbody);
        host.appendChild(table);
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
            var grid = { id: b.id || ("TreeGrid" + Grids.length), Source: b, Host: b, Rows: [], Cols: [] };
            grid.Reload = (function (g) { return function () { load(g); }; })(grid);
            Grids.push(grid);
            Grids[grid.id] = grid;
            load(grid);
        }
    }

    if (document.readyState == "loading") document.addEventListener("DOMContentLoaded", start);
    else start();
})();
