// Menu rendered by MITEBEX_RadialMenuAdapter (nested div and a elements): a branch shows or hides its children
// when clicked.
function MITEBEX_RadialMenuAdapter_toggle(e) {
    e = e || window.event;
    var el = e.target || e.srcElement;
    if (!el || el.tagName.toLowerCase() != "div") return;
    for (var c = el.firstChild; c; c = c.nextSibling) {
        if (c.nodeType == 1) c.style.display = c.style.display == "none" ? "" : "none";
    }
}

if (document.addEventListener) document.addEventListener("click", MITEBEX_RadialMenuAdapter_toggle, false);
else document.attachEvent("onclick", MITEBEX_RadialMenuAdapter_toggle);
