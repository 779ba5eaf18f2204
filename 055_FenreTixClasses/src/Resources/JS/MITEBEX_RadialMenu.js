// Radial menu: the hidden item tree (div = branch, a = link) is drawn around the centre of the RadialMenuCanvas;
// clicking a branch opens its children around it, clicking it again closes them. The settings come from
// webBonesEnvironment.FenreTix_Classes_Controls_MITEBEX_RadialMenu.
function MITEBEX_RadialMenu_Resize() {
    var canvas = document.getElementById('RadialMenuCanvas');
    if (canvas && !canvas.style.height) canvas.style.height = "400px";
}

var m = {
    init: function (id, spanCssStyle) {
        this.p = webBonesEnvironment.FenreTix_Classes_Controls_MITEBEX_RadialMenu;
        this.canvas = document.getElementById('RadialMenuCanvas');
        this.canvas.style.position = "relative";
        this.spanCssStyle = spanCssStyle;
        this.angle = 0;
        this.speed = this.p.rotationSpeed || 0;
        this.root = { el: document.getElementById(id), open: true, children: [] };
        this.root.children = this.build(this.root.el);
        this.labels = [];
    },
    build: function (el) {
        var list = [];
        for (var c = el.firstChild; c; c = c.nextSibling) {
            if (c.nodeType != 1) continue;
            var text = "";
            for (var t = c.firstChild; t; t = t.nextSibling) if (t.nodeType == 3) text += t.nodeValue;
            list.push({ text: text, href: c.getAttribute("href"), target: c.getAttribute("target"), open: false, children: this.build(c) });
        }
        return list;
    },
    run: function () {
        this.angle += this.speed / 100;
        this.speed *= (1 - (this.p.friction || 0));
        this.draw();
    },
    draw: function () {
        cont.clear();
        for (var i = 0; i < this.labels.length; i++) this.canvas.removeChild(this.labels[i]);
        this.labels = [];
        var w = this.canvas.offsetWidth, h = this.canvas.offsetHeight;
        this.drawNode(this.root, w / 2, h / 2, this.p.defaultLength || 100, this.angle, 2 * Math.PI);
    },
    drawNode: function (node, x, y, length, start, sweep) {
        if (!node.open || node.children.length == 0) return;
        var step = sweep / node.children.length;
        for (var i = 0; i < node.children.length; i++) {
            var child = node.children[i];
            var a = start + step * i;
            var cx = x + Math.cos(a) * length, cy = y + Math.sin(a) * length;
            cont.line(x, y, cx, cy, this.p.linesColor);
            var dot = cont.circle(cx, cy, this.p.dotSize || 4,
                child.children.length == 0 ? this.p.defaultNodeColor : (child.open ? this.p.expandedNodeColor : this.p.collapsedNodeColor),
                this.p.strokeColor);
            this.label(child, cx, cy);
            this.drawNode(child, cx, cy, length * (this.p.reductionRatio || 0.6), a - step / 2, step);
        }
    },
    label: function (node, x, y) {
        var el = document.createElement(node.href ? "a" : "span");
        el.appendChild(document.createTextNode(node.text));
        if (node.href) el.href = node.href;
        if (node.target) el.target = node.target;
        el.setAttribute("style", "position:absolute;left:" + Math.round(x + 6) + "px;top:" + Math.round(y - 8) + "px;color:" + (node.open ? this.p.textSelectedColor : this.p.textColor) + ";" + this.spanCssStyle);
        var self = this;
        if (!node.href) el.onclick = function () { node.open = !node.open; self.speed = self.p.rotationSpeed || 0; self.draw(); };
        this.canvas.appendChild(el);
        this.labels.push(el);
    }
};
