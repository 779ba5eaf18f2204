// Debug messages, shown only when the page runs in debug mode (webBonesEnvironment.pageDebugMode).
function debugLog(message) {
    if (typeof (webBonesEnvironment) != 'undefined' && webBonesEnvironment != null && webBonesEnvironment.pageDebugMode) {
        if (window.console && window.console.log) window.console.log(message);
        else window.status = message;
    }
}
