// XHTML editors: every textarea with the editors' css class gets an editable area above it (setupXhtmlEditor);
// before the form is posted the edited markup goes back into the textarea (submitXhtmlEditors).
var xhtmlEditors = [];

function createXhtmlEditor(textArea, templatePageUrl, imagesFolder) {
    var area = document.createElement("div");
    area.contentEditable = "true";
    area.className = "XhtmlEditorArea";
    area.innerHTML = textArea.value;
    area.imagesFolder = imagesFolder;
    area.templatePageUrl = templatePageUrl;
    textArea.parentNode.insertBefore(area, textArea);
    textArea.style.display = "none";
    if (typeof (createXhtmlEditorToolbar) == 'function') {
        textArea.parentNode.insertBefore(createXhtmlEditorToolbar(area), area);
    }
    xhtmlEditors.push({ textArea: textArea, area: area });
}

function submitXhtmlEditors(cssClass) {
    for (var i = 0; i < xhtmlEditors.length; i++) {
        var ed = xhtmlEditors[i];
        if (!cssClass || (" " + ed.textArea.className + " ").indexOf(" " + cssClass + " ") >= 0) {
            ed.textArea.value = ed.area.innerHTML;
        }
    }
    return true;
}
