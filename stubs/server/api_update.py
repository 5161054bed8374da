"""Stand-in for the vendor's update service used by UpdateMlauncher and UpdateCDriver: the live.php checks,
chrome_pcottversion.php (version and download urls of what it holds; keeps what each MAC code sent), the
downloads, and chromedriver/<version>/chromedriver.zip built from this machine's own chromedriver.
What it holds: the launcher in $VENDOR_STATE_DIR/app/ (all files there; its MLauncher2.exe gives the version),
else $PCOTT_INSTALL_DIR/MLauncher2.exe; the two Chrome extensions in $VENDOR_STATE_DIR/chrome_ott/ and chrome_util/."""
import json, os, struct, subprocess, time, zipfile
from routes import route, state, save, data_dir

HERE = os.path.dirname(os.path.abspath(__file__))


def file_version(path):
    """The file version of a Windows executable (its VS_FIXEDFILEINFO)."""
    data = open(path, "rb").read()
    i = data.find(b"\xbd\x04\xef\xfe")
    if i < 0:
        return ""
    ms, ls = struct.unpack_from("<II", data, i + 8)
    return "%d.%d.%d.%d" % (ms >> 16, ms & 0xFFFF, ls >> 16, ls & 0xFFFF)


def make_zip(name, files):
    """Writes download/<name> holding files {entry name: source path}; returns its path under /download/."""
    os.makedirs(os.path.join(data_dir(), "download"), exist_ok=True)
    with zipfile.ZipFile(os.path.join(data_dir(), "download", name), "w", zipfile.ZIP_DEFLATED) as z:
        for entry, src in sorted(files.items()):
            z.write(src, entry)
    return "/download/" + name


def folder_files(folder):
    return {os.path.relpath(os.path.join(d, f), folder).replace(os.sep, "/"): os.path.join(d, f)
            for d, _, fs in os.walk(folder) for f in fs}


def count(req):
    st = state()
    st.setdefault("downloads", {})[req.path] = st.get("downloads", {}).get(req.path, 0) + 1
    save()


@route("/API/php/live.php")
def live(req):
    return 200, [], "OK"


@route("/API/php/chrome_pcottversion.php")
def pcottversion(req):
    st = state()
    st.setdefault("clients", {})[req.form.get("mac_address", "")] = {
        "version": req.form.get("version", ""), "framework": req.form.get("framework", ""),
        "time": time.strftime("%Y-%m-%d %H:%M:%S")}
    save()
    base = "https://%s" % req.host
    app_dir = os.path.join(data_dir(), "app")
    if os.path.exists(os.path.join(app_dir, "MLauncher2.exe")):
        app_files = folder_files(app_dir)
    else:
        exe = os.path.join(os.environ.get("PCOTT_INSTALL_DIR", ""), "MLauncher2.exe")
        app_files = {"MLauncher2.exe": exe} if os.path.exists(exe) else {}
    version = file_version(app_files["MLauncher2.exe"]) if app_files else "0.0.0.0"
    urls = {"app": base + make_zip("app-%s.zip" % version, app_files) if app_files else ""}
    for ext in ("chrome_ott", "chrome_util"):
        files = folder_files(os.path.join(data_dir(), ext))
        urls[ext] = base + make_zip(ext + ".zip", files) if files else ""
    return 200, [("version", version), ("downloadurl", json.dumps(urls))], "OK"


@route("/download/*")
def download(req):
    root = os.path.join(data_dir(), "download")
    path = os.path.normpath(os.path.join(root, req.path[len("/download/"):]))
    if not path.startswith(root + os.sep) or not os.path.isfile(path):
        return 404, [], "not found"
    count(req)
    return 200, [("Content-Type", "application/zip")], open(path, "rb").read()


@route("/chromedriver/*")
def chromedriver(req):
    """chromedriver/<version>/chromedriver.zip: this machine's chromedriver, if its version starts with <version>."""
    parts = req.path.split("/")
    out = subprocess.run([os.environ.get("CHROMEDRIVER", "chromedriver"), "--version"], capture_output=True, text=True).stdout
    have = out.split()[1] if len(out.split()) > 1 else ""
    if len(parts) != 4 or parts[3] != "chromedriver.zip" or not parts[2] or not have.startswith(parts[2]):
        return 404, [], "no chromedriver " + "/".join(parts[2:3])
    exe = os.path.join(data_dir(), "chromedriver.exe")
    if not os.path.exists(exe):
        subprocess.run(["mcs", "-nologo", "-out:" + exe, os.path.join(HERE, "chromedriver.cs")], check=True)
    count(req)
    return 200, [("Content-Type", "application/zip")], open(os.path.join(data_dir(), make_zip("chromedriver-%s.zip" % have, {"chromedriver.exe": exe})[1:]), "rb").read()
