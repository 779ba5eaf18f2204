// Start of the XHTML editors: setupXhtmlEditor(templatePageUrl, imagesFolder, cssClass) turns each textarea with
// the css class into an editor.
function setupXhtmlEditor(templatePageUrl, imagesFolder, cssClass) {
    var areas = document.getElementsByTagName("textarea");
    var list = [];
    for (var i = 0; i < areas.length; i++) {
        if (!cssClass || (" " + areas[i].className + " ").indexOf(" " + cssClass + " ") >= 0) list.push(areas[i]);
    }
    for (var j = 0; j < list.length; j++) createXhtmlEditor(list[j], templatePageUrl, imagesFolder);
}
