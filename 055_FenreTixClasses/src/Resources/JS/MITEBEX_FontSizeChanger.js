// Font size of the page body: MITEBEX_FontSizeChanger_stepFontSizes(step, useCookies) grows or shrinks it by step
// pixels (0 resets it); with useCookies the size is kept in a cookie and restored at start.
var MITEBEX_FontSizeChanger_cookieName = "MITEBEX_FontSizeStep";
var MITEBEX_FontSizeChanger_current = 0;

function MITEBEX_FontSizeChanger_apply() {
    document.body.style.fontSize = MITEBEX_FontSizeChanger_current == 0 ? "" : (16 + MITEBEX_FontSizeChanger_current) + "px";
}

function MITEBEX_FontSizeChanger_stepFontSizes(step, useCookies) {
    MITEBEX_FontSizeChanger_current = step == 0 ? 0 : MITEBEX_FontSizeChanger_current + step;
    MITEBEX_FontSizeChanger_apply();
    if (useCookies && typeof (setCookie) == 'function') setCookie(MITEBEX_FontSizeChanger_cookieName, MITEBEX_FontSizeChanger_current, 365);
}

function MITEBEX_FontSizeChanger_start() {
    if (typeof (getCookie) == 'function') {
        var saved = parseInt(getCookie(MITEBEX_FontSizeChanger_cookieName), 10);
        if (!isNaN(saved)) {
            MITEBEX_FontSizeChanger_current = saved;
            MITEBEX_FontSizeChanger_apply();
        }
    }
}
