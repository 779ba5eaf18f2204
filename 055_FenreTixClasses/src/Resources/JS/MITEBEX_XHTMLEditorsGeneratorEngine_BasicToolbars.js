// Basic toolbar of the XHTML editors: bold, italic, underline, lists, link.
var xhtmlEditorBasicCommands = [["B", "bold"], ["I", "italic"], ["U", "underline"], ["1.", "insertOrderedList"], ["*", "insertUnorderedList"], ["Link", "createLink"]];

function createXhtmlEditorToolbar(area) {
    var bar = document.createElement("div");
    bar.className = "XhtmlEditorToolbar";
    for (var i = 0; i < xhtmlEditorBasicCommands.length; i++) {
        var b = document.createElement("button");
        b.type = "button";
        b.innerHTML = xhtmlEditorBasicCommands[i][0];
        b.command = xhtmlEditorBasicCommands[i][1];
        b.onclick = function () {
            area.focus();
            var arg = null;
            if (this.command == "createLink") arg = window.prompt("Url", "http://");
            document.execCommand(this.command, false, arg);
        };
        bar.appendChild(b);
    }
    return bar;
}
