// Real time clock: shows the browser's time in the element njcrtc, updated every second.
function MITEBEX_RealTimeClock_tick() {
    var el = document.getElementById("njcrtc");
    if (!el) return;
    var d = new Date();
    function two(n) { return (n < 10 ? "0" : "") + n; }
    el.innerHTML = two(d.getHours()) + ":" + two(d.getMinutes()) + ":" + two(d.getSeconds());
}

function MITEBEX_RealTimeClock_start() {
    MITEBEX_RealTimeClock_tick();
    setInterval(MITEBEX_RealTimeClock_tick, 1000);
}
