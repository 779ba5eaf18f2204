// Windows: popups and reloads.
function openPopupWindow(url, name, width, height) {
    var options = "scrollbars,resizable";
    if (width) options += ",width=" + width;
    if (height) options += ",height=" + height;
    return window.open(url, name || "", options);
}

function reloadOpenerWindow() {
    try { if (window.opener) window.opener.location.reload(); } catch (e) { window.status = e.message; }
}

function closeWindow() {
    window.close();
}
