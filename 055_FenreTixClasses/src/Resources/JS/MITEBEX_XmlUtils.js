// XML documents from and to strings.
function parseXmlString(text) {
    if (window.DOMParser) return new DOMParser().parseFromString(text, "text/xml");
    var dom = new ActiveXObject("Microsoft.XMLDOM");
    dom.async = false;
    dom.loadXML(text);
    return dom;
}

function xmlToString(node) {
    if (window.XMLSerializer) return new XMLSerializer().serializeToString(node);
    return node.xml;
}
