// Cookies of the page: read, write (for a number of days, on the whole site) and delete.
function setCookie(name, value, days) {
    var expires = "";
    if (days) {
        var d = new Date();
        d.setTime(d.getTime() + days * 24 * 60 * 60 * 1000);
        expires = "; expires=" + d.toUTCString();
    }
    document.cookie = name + "=" + encodeURIComponent(value) + expires + "; path=/";
}

function getCookie(name) {
    var parts = document.cookie.split(";");
    for (var i = 0; i < parts.length; i++) {
        var p = parts[i].replace(/^\s+/, "");
        if (p.indexOf(name + "=") == 0) {
            return decodeURIComponent(p.substring(name.length + 1));
        }
    }
    return null;
}

function deleteCookie(name) {
    setCookie(name, "", -1);
}
