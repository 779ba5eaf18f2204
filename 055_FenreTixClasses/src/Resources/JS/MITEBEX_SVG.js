// Drawing surface: $createSVGVML(container, vml) puts an svg element filling the container and returns an object
// that draws lines and circles on it; null when the browser has no SVG.
var SVG_NS = "http://www.w3.org/2000/svg";

function $createSVGVML(container, vml) {
    if (!container || !document.createElementNS) return null;
    var svg = document.createElementNS(SVG_NS, "svg");
    svg.setAttribute("width", "100%");
    svg.setAttribute("height", "100%");
    container.appendChild(svg);
    return {
        root: svg,
        clear: function () { while (svg.firstChild) svg.removeChild(svg.firstChild); },
        line: function (x1, y1, x2, y2, color) {
            var l = document.createElementNS(SVG_NS, "line");
            l.setAttribute("x1", x1); l.setAttribute("y1", y1); l.setAttribute("x2", x2); l.setAttribute("y2", y2);
            l.setAttribute("stroke", color);
            svg.appendChild(l);
            return l;
        },
        circle: function (x, y, r, fill, stroke) {
            var c = document.createElementNS(SVG_NS, "circle");
            c.setAttribute("cx", x); c.setAttribute("cy", y); c.setAttribute("r", r);
            c.setAttribute("fill", fill); c.setAttribute("stroke", stroke);
            svg.appendChild(c);
            return c;
        }
    };
}
