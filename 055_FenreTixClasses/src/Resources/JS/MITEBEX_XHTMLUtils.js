// XHTML helpers: escaping and finding elements by class.
function xhtmlEncode(text) {
    return String(text).replace(/&/g, "&amp;").replace(/</g, "&lt;").replace(/>/g, "&gt;").replace(/"/g, "&quot;");
}

function getElementsByCssClass(cssClass, tagName, root) {
    var all = (root || document).getElementsByTagName(tagName || "*");
    var found = [];
    var re = new RegExp("(^|\\s)" + cssClass + "(\\s|$)");
    for (var i = 0; i < all.length; i++) {
        if (re.test(all[i].className)) found.push(all[i]);
    }
    return found;
}
