// Asynchronous download of an url: new UrlDownloader(url, callback).execute() calls callback(request) on each
// change of the request's state.
function UrlDownloader(url, callback) {
    this.url = url;
    this.callback = callback;
}

UrlDownloader.prototype.execute = function () {
    var req = window.XMLHttpRequest ? new XMLHttpRequest() : new ActiveXObject("Microsoft.XMLHTTP");
    var cb = this.callback;
    req.onreadystatechange = function () { if (cb) cb(req); };
    req.open("GET", this.url, true);
    req.send(null);
    return req;
};
