// Client filter of a grid: gridView_attachFilter(gridId, headerRows, columnsCsv) adds a text box under the header
// of each listed column (0-based); rows whose cell does not contain the typed text are hidden.
function gridView_attachFilter(gridId, headerRows, columnsCsv) {
    var grid = document.getElementById(gridId);
    if (!grid || !grid.rows || grid.rows.length < headerRows) return;
    var columns = String(columnsCsv).split(",");
    var filterRow = grid.insertRow(headerRows);
    var cells = grid.rows[0].cells.length;
    var boxes = [];
    for (var c = 0; c < cells; c++) {
        var cell = filterRow.insertCell(c);
        for (var k = 0; k < columns.length; k++) {
            if (parseInt(columns[k], 10) == c) {
                var box = document.createElement("input");
                box.type = "text";
                box.column = c;
                box.onkeyup = function () { gridView_applyFilter(grid, headerRows + 1, boxes); };
                cell.appendChild(box);
                boxes.push(box);
            }
        }
    }
}

function gridView_applyFilter(grid, firstDataRow, boxes) {
    for (var r = firstDataRow; r < grid.rows.length; r++) {
        var row = grid.rows[r];
        var show = true;
        for (var b = 0; b < boxes.length; b++) {
            var text = boxes[b].value.toLowerCase();
            var cell = row.cells[boxes[b].column];
            if (text.length > 0 && cell && (cell.innerText || cell.textContent || "").toLowerCase().indexOf(text) < 0) show = false;
        }
        row.style.display = show ? "" : "none";
    }
}
