// Stand-in for the launcher's browser extension script: on the runwc page (constLaunchOttsite) it tells the launcher's
// local command server (strPrefixes) that the service named by "site" plays, which starts its ticket's ping timer.
const site = new URLSearchParams(location.search).get("site");
if (site) fetch("http://localhost:8011/?cmd=playing&site=" + encodeURIComponent(site), {keepalive: true});
