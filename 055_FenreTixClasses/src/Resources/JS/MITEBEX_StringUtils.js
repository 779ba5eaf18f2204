// String helpers.
function trimString(s) {
    return s == null ? "" : String(s).replace(/^\s+|\s+$/g, "");
}

function stringStartsWith(s, prefix) {
    return s != null && String(s).indexOf(prefix) == 0;
}

function stringEndsWith(s, suffix) {
    s = s == null ? "" : String(s);
    return s.length >= suffix.length && s.substring(s.length - suffix.length) == suffix;
}

function hasReadableContent(s) {
    return trimString(s).length > 0;
}
