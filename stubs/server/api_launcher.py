"""Stand-in for the vendor's launcher service used by MLauncher2 (002_MLauncher3): the room's configuration
(API5002.php, as response headers), registration (API5003-5007), tickets (API6009), the state, lock and log
calls (API6010-6013), the event coupons (API6020-6022), the news (API6030), the adult channel's API_1303.php,
the runwc page, the pages the launcher's buttons open, Netflix's TV sign-in page (the code helper's), small generated
PNG images and the two remote support tools (/download/remote1.zip, remote2.zip: remotesupport.cs built into
remoteN.exe and zipped on first request).
What it keeps (state.json): motels (code -> name, key, passwords, coupon rules, services), rooms (MAC code ->
motel code, room number, sound settings, services, admin PC), accounts per service, tickets, coupons, the TVs signed
in (tvlogins) and the logs."""
import json, os, secrets, struct, subprocess, time, zlib, html, urllib.parse
from routes import route, state, save, hdr, data_dir
from api_update import HERE, make_zip, download

BASE = "https://ott.example"
API = BASE + "/API/php/"
# service tag -> (header prefix, title shown as the window caption)
SERVICES = {"Netflix": ("netflix", "넷플릭스"), "Tving": ("tving", "티빙"), "Disneyplus": ("disneyplus", "디즈니플러스"),
            "Wavve": ("wavve", "웨이브"), "Watcha": ("watcha", "왓챠"), "Appletvplus": ("appletvplus", "애플TV플러스"),
            "Coupangplay": ("coupangplay", "쿠팡플레이"), "Ongi": ("ongi", "온기")}
PAGES = {"freetitle": "무료영화", "premiumtitle": "프리미엄 영화", "ctvtitle": "CTV 성인방송", "wavveontitle": "웨이브 온",
         "admintitle": "관리자 페이지", "messagehometitle": "모텔 소식", "homepagetitle": "모텔 홈페이지",
         "motelmessagetitle": "모텔 안내", "service1.title": "룸서비스", "service2.title": "프런트 안내"}


def seeded():
    """The state, with the stand-in's starting data where none is kept yet."""
    st = state()
    st.setdefault("motels", {"1001": {
        "name": "행복모텔[본점]", "key": "1234", "handphone": "01012345678", "config_pass": "0000",
        "ctv_adult_pass": "123456", "couponlimit": 3, "couponwait": 3600, "channel": "ctv-7",
        "services": ["Netflix", "Tving", "Disneyplus", "Wavve", "Appletvplus", "Coupangplay", "Watcha",
                     "Freemovie", "Wavveon", "CTV"]}})
    # Watcha holds no account, so its ticket is refused.
    st.setdefault("accounts", {"Netflix": [{"id": "nf-user1", "pw": "nf-pass1"}, {"id": "nf-user2", "pw": "nf-pass2"}],
                               "Tving": [{"id": "tv-user1", "pw": "tv-pass1"}],
                               "Disneyplus": [{"id": "dp-user1", "pw": "dp-pass1"}],
                               "Wavve": [{"id": "wv-user1", "pw": "wv-pass1"}],
                               "Wavveon": [{"id": "wo-user1", "pw": "wo-pass1"}],
                               "Appletvplus": [{"id": "ap-user1", "pw": "ap-pass1"}],
                               "Coupangplay": [{"id": "cp-user1", "pw": "cp-pass1"}],
                               "Watcha": []})
    st.setdefault("news", ["이번 주 신작: 한강의 밤", "무료영화 100편 업데이트", "넷플릭스 인기작 바로 보기"])
    for k in ("rooms", "tickets", "ctv_auth"):
        st.setdefault(k, {})
    for k in ("rentlog", "statelog", "locklog", "ottlog", "couponlog"):
        st.setdefault(k, [])
    return st


def now():
    return time.strftime("%Y-%m-%d %H:%M:%S")


def answer(result, message="", headers=()):
    """A call's answer: its "result" header (Y or N) and a message as body."""
    return 200, [("result", result)] + list(headers), message


def room_of(req):
    return seeded()["rooms"].get(req.form.get("mac_address", ""))


# ---------------- configuration ----------------

@route("/API/php/API5002.php")
def config(req):
    st = seeded()
    mac = req.form.get("mac_address", "")
    room = st["rooms"].get(mac)
    motel = st["motels"].get(room["code"], {}) if room else {}
    on = set(room.get("services", [])) if room else set()
    yn = lambda b: "Y" if b else "N"
    h = {"blaunchincognito3": "N", "blaunchincognitoEx": "N", "chrometarget": "100", "superuser": "N",
         "admin": yn(room and room.get("admin")), "Register": "OK" if room else "NO", "confirm": "Y" if room else "M"}
    if room:
        coupon = coupons(room)
        h.update({"freemovie": yn("Freemovie" in on), "ctv_check": yn("CTV" in on), "sound1": room.get("sound1", ""),
                  "sound2": room.get("sound2", ""), "tv_sound": room.get("tv_sound", "NO"), "code": room["code"],
                  "name": motel["name"], "room": room["room"], "handphone": motel["handphone"], "wavveon": yn("Wavveon" in on),
                  "freemovielogo": BASE + "/img/freemovie.png", "wavveonlogo": BASE + "/img/wavveon.png",
                  "freemoviecloud": "*", "wavveoncloud": "*",
                  "ctv_adult_pass": motel["ctv_adult_pass"], "nohard": "N", "eventticket": "Y", "eventhome": BASE + "/event.php",
                  "usedcoupone": str(coupon["used"]), "couponelimit": str(motel["couponlimit"]),
                  "m_y": room.get("m_y", "0"), "m_x": room.get("m_x", "0"), "pcguide": "N", "netflixappid": "nf-app",
                  "proxy": "N", "cnsflag": "N", "motelmessageurl": BASE + "/motel.php,on",
                  "motelmessagetitle": PAGES["motelmessagetitle"], "motelmessagetooltip": "모텔 안내 보기",
                  "wavveoncookie": "wo-app", "ottlableimage": "Y", "nfhelper": "Y",
                  **{k: "N" for k in ("mnrank", "wvrank", "nfrank", "tvrank", "dprank", "wcrank", "ogrank")}})
    h.update({"config_pass": motel.get("config_pass", ""), "secureflag": "N", "prefixes": "http://localhost:8011/", "urlforapi": API, "lockfeature": "Y",
              "scrollnews": "Y", "taglog": "N"})
    for tag, (p, title) in SERVICES.items():
        h.update({p: yn(tag in on), p + "url": BASE + "/svc/" + p, p + "appid": p + "-app", p + "BtnEnabled": "Y",
                  p + "title": title, p + "logo": BASE + "/img/%s.png" % p, p + "cloud": "*", p + "tooltip": title + " 무료 감상",
                  p + "emergencyurl": BASE + "/svc/%s?emergency=1" % p, p + "emergencyxy": "0,0"})
    h.update({"favoriteorder": "2,3,4,7,6,5,8,1,0", "proxyscript": BASE + "/proxy.pac",
              "freemoviehome": BASE + "/free/movie.php", "wanipo": "", "wavveonhome": BASE + "/svc/wavveon",
              "premiummoviehome": BASE + "/premium/vod.php", "adultchannelhome": BASE + "/ctv/channel.php",
              "sliderhome": BASE + "/slider.php", "adminhome": BASE + "/admin.php?id=" + urllib.parse.quote(mac),
              "pcguideimagedown": BASE + "/img/guide-down.png", "pcguideimageup": BASE + "/img/guide-up.png",
              "messagehomeimage": BASE + "/img/message.png", "messagehomeurl": BASE + "/message.php,on",
              "wavveonenable": "on", "service1": "on", "service2": "on", "service1.caption": "룸,서비스",
              "service2.caption": "프런트", "service1.url": BASE + "/service/1.php,on", "service2.url": BASE + "/service/2.php,on",
              "freemovietooltip": "무료영화 감상", "wavveontooltip": "웨이브 온 감상", "premiumtooltip": "프리미엄 영화",
              "youtubetooltip": "광고없는 YOUTUBE", "ctvtooltip": "CTV 성인방송",
              "netflixerror1": "넷플릭스 기술적인 오류입니다. 잠시 후 다시 이용하세요.",
              "netflixerror2": "넷플릭스 계정을 점검 중입니다. 잠시 후 다시 이용하세요.",
              "netflixerror3": "넷플릭스 계정 정보가 맞지 않습니다.", "netflixerror4": "넷플릭스 접속 오류입니다.",
              "disneypluserror1": "디즈니플러스 접속 오류입니다.", "disneypluserror2": "디즈니플러스 이메일 오류입니다.",
              "disneypluserror3": "디즈니플러스 비밀번호 오류입니다.", "nfshare": "N", "dpshare": "N", "apshare": "N",
              "checkinterval": "5", "maxunbusytime": "30", "lockbound": "3", "watchloginterval": "10",
              "checkfingertime": "00:01:00",
              "remotesupportpath": "remote1.exe", "remotesupportpname": "remote1.exe",
              "remotesupporturl": "https://launcher-files.example/download/remote1.zip",
              "remotesupportpath2": "remote2.exe", "remotesupportpname2": "remote2.exe",
              "remotesupporturl2": "https://launcher-files.example/download/remote2.zip",
              "jsonfreeservice": json.dumps([
                  {"siteurl": BASE + "/free/site1.php", "caption": "무료웹툰", "logopath": BASE + "/img/site1.png",
                   "tooltip": "무료 웹툰", "secret": "N"},
                  {"siteurl": BASE + "/free/site2.php", "caption": "비밀검색", "logopath": BASE + "/img/site2.png",
                   "tooltip": "기록이 남지 않는 검색", "secret": "Y"}], ensure_ascii=False)})
    h.update(PAGES)
    if room:
        room["read_at"] = now()
        save()
    return 200, [(k, hdr(v)) for k, v in h.items()], "OK"


@route("/API/php/API5003.php")
def register(req):
    st, f = seeded(), req.form
    motel = st["motels"].get(f.get("code", ""))
    if not motel:
        return answer("N", "등록되지 않은 모텔 코드입니다.")
    if f.get("key", "") != motel["key"]:
        return answer("N", "모텔 인증키가 일치하지 않습니다.")
    if not f.get("room", "").strip():
        return answer("N", "객실 번호를 입력하세요.")
    st["rooms"][f.get("mac_address", "")] = {"code": f["code"], "room": f["room"], "services": [], "registered_at": now()}
    save()
    return answer("Y")


@route("/API/php/API5004.php")
def unregister(req):
    st = seeded()
    if st["rooms"].pop(req.form.get("mac_address", ""), None) is None:
        return answer("N", "등록된 PC가 아닙니다.")
    save()
    return answer("Y")


@route("/API/php/API5005.php")
def ott_register(req):
    """The room takes the OTT services its motel subscribes to."""
    room = room_of(req)
    if not room:
        return answer("N", "등록된 PC가 아닙니다.")
    room["services"] = list(seeded()["motels"][room["code"]]["services"])
    room["ott_registered_at"] = now()
    save()
    return answer("Y")


@route("/API/php/API5006.php")
def save_sound(req):
    room, f = room_of(req), req.form
    if not room or f.get("code") != room["code"]:
        return answer("N", "등록된 PC가 아닙니다.")
    room.update({"sound1": f.get("sound1", ""), "sound2": f.get("sound2", ""), "tv_sound": f.get("tv_sound", "NO")})
    if f.get("remote") == "Y" and f.get("room", "").strip():
        room["room"] = f["room"]
    save()
    return answer("Y")


@route("/API/php/API5007.php")
def check_reset(req):
    """Y once after the admin page changed the room's services."""
    room = room_of(req)
    changed = bool(room and room.pop("changed", False))
    save()
    return answer("Y" if changed else "N")


@route("/download/remote1.zip", "/download/remote2.zip")
def remote_tool(req):
    """The remote support tools that the settings dialog downloads: remoteN.exe built from remotesupport.cs."""
    name = req.path.rsplit("/", 1)[1][:-4]
    if not os.path.exists(os.path.join(data_dir(), "download", name + ".zip")):
        exe = os.path.join(data_dir(), name + ".exe")
        subprocess.run(["mcs", "-nologo", "-r:System.Windows.Forms.dll", "-r:System.Drawing.dll", "-out:" + exe,
                        os.path.join(HERE, "remotesupport.cs")], check=True)
        make_zip(name + ".zip", {name + ".exe": exe})
    return download(req)


# ---------------- tickets, states, locks, logs ----------------

def ticket_active(t, st):
    minutes = 3 * 5  # three ping intervals (checkinterval) without a ping frees the ticket
    seen = time.mktime(time.strptime(t["seen"], "%Y-%m-%d %H:%M:%S"))
    return t["state"] != "F" and time.time() - seen < minutes * 60


@route("/API/php/API6009.php")
def ticket(req):
    st, f = seeded(), req.form
    mac, service = f.get("mac_address", ""), f.get("service", "")
    held = st["tickets"].get(f.get("logid", ""))
    if f.get("ping") == "Y":
        if not held or held["mac"] != mac or not ticket_active(held, st):
            return 200, [], ""
        held["seen"] = now()
        save()
        return 200, [("seqid", f["logid"])], "OK"
    if mac not in st["rooms"] or service not in st["rooms"][mac].get("services", []):
        return 200, [], ""
    for t in st["tickets"].values():  # the room's earlier ticket for this service ends
        if t["mac"] == mac and t["service"] == service and t["state"] != "F":
            t["state"] = "F"
    busy = {t["account"] for t in st["tickets"].values() if t["service"] == service and ticket_active(t, st)}
    free = [a for a in st["accounts"].get(service, [])
            if a["id"] not in busy and a.get("locked_until", "") < now()]
    if not free:
        save()
        return 200, [], ""
    account = next((a for a in free if a["id"] == f.get("userid")), free[0])
    st["seq"] = st.get("seq", 0) + 1
    seqid = str(st["seq"])
    # extra: the room whose TV the ticket signs in (the Netflix code helper); else the PC's own room
    st["tickets"][seqid] = {"mac": mac, "service": service, "account": account["id"], "state": "Y",
                            "since": now(), "seen": now(), "token": secrets.token_hex(8),
                            "room": f.get("extra") or st["rooms"][mac]["room"]}
    save()
    url = BASE + "/svc/" + SERVICES.get(service, (service.lower(),))[0]
    context = {"sessions": {"url": url, "clip": url, "mainkey": "pcott_session", "removekey": "ott.example",
                            "cookies": [{"name": "pcott_session", "value": st["tickets"][seqid]["token"],
                                         "domain": "ott.example", "path": "/"}]},
               "appid": f.get("appid", ""), "cookieid": account["id"], "cookiepw": account["pw"],
               "cookieselector": ".button", "userloginid": "#id", "autologout": "Y", "passwordid": "#password",
               "autoset": "N", "nickname": seqid, "idnotify": "Y", "emergency": account.get("emergency", "N")}
    return (200, [("seqid", seqid), ("repair", "Y" if account.get("repair") else "N"),
                  ("Content-Type", "application/json; charset=utf-8")], json.dumps(context, ensure_ascii=False))


@route("/API/php/API6010.php")
def rent_state(req):
    st = seeded()
    st["rentlog"].append(dict(req.form, time=now()))
    save()
    return answer("Y")


@route("/API/php/API6011.php")
def change_state(req):
    """Records the slot's state; "F" ends its ticket, so the account is free again."""
    st, f = seeded(), req.form
    st["statelog"].append(dict(f, time=now()))
    t = st["tickets"].get(f.get("logid", ""))
    if t and t["mac"] == f.get("mac_address"):
        t["state"] = f.get("state", "")
    save()
    return answer("Y")


@route("/API/php/API6012.php")
def lock_user(req):
    """Locks the account for 30 minutes and ends its ticket."""
    st, f = seeded(), req.form
    st["locklog"].append(dict(f, time=now()))
    for a in st["accounts"].get(f.get("service", ""), []):
        if a["id"] == f.get("userid"):
            a["locked_until"] = time.strftime("%Y-%m-%d %H:%M:%S", time.localtime(time.time() + 1800))
            a["lock_reason"] = f.get("reason", "")
    t = st["tickets"].get(f.get("logid", ""))
    if t:
        t["state"] = "F"
    save()
    return answer("Y")


@route("/API/php/API6013.php")
def ott_message(req):
    st = seeded()
    st["ottlog"].append(dict(req.form, time=now()))
    save()
    return answer("Y")


# ---------------- event coupons ----------------

def coupons(room):
    """The room's coupons of this month: used (won) and the last play's time."""
    c = room.setdefault("coupon", {})
    if c.get("month") != time.strftime("%Y-%m"):
        c.update({"month": time.strftime("%Y-%m"), "used": 0})
    return c


def coupon_status(req):
    room = room_of(req)
    if not room:
        return None, None, 0
    motel = seeded()["motels"][room["code"]]
    c = coupons(room)
    remain = max(0, int(c.get("last_play", 0) + motel["couponwait"] - time.time()))
    return motel, c, remain


@route("/API/php/API6020.php")
def coupon_read(req):
    motel, c, remain = coupon_status(req)
    if not motel:
        return answer("N", "", [("usedcoupone", "0"), ("couponelimit", "0"), ("remaintime", "0")])
    ok = c["used"] < motel["couponlimit"] and remain == 0
    return answer("Y" if ok else "N", "", [("usedcoupone", str(c["used"])),
                                           ("couponelimit", str(motel["couponlimit"])), ("remaintime", str(remain))])


@route("/API/php/API6021.php")
def coupon_write(req):
    motel, c, _ = coupon_status(req)
    if not motel or c["used"] >= motel["couponlimit"]:
        return answer("N", "이번달 쿠폰이 모두 소진되었습니다")
    c["used"] += 1
    seeded()["couponlog"].append(dict(req.form, time=now()))
    save()
    return answer("Y")


@route("/API/php/API6022.php")
def coupon_play(req):
    motel, c, _ = coupon_status(req)
    if not motel:
        return answer("N")
    c["last_play"] = time.time()
    save()
    return answer("Y")


@route("/API/php/API6030.php")
def news(req):
    return (200, [("Content-Type", "application/json; charset=utf-8")],
            json.dumps({"record": [{"title": t} for t in seeded()["news"]]}, ensure_ascii=False))


# ---------------- adult channel ----------------

@route("/API/php/API_1303.php")
def channel_auth(req):
    """auth: a one-hour token for the motel's channel, which the channel page checks; empty for an unknown motel."""
    st = seeded()
    motel = st["motels"].get(req.query.get("code", ""))
    if not motel:
        return 200, [("auth", ""), ("channelid", ""), ("preroll", "none")], "OK"
    token = secrets.token_hex(8)
    st["ctv_auth"][token] = {"code": req.query["code"], "until": time.time() + 3600}
    save()
    return 200, [("auth", token), ("channelid", motel["channel"]), ("preroll", BASE + "/ctv/preroll.php")], "OK"


# ---------------- pages ----------------

def page(title, body, refresh=None):
    meta = '<meta http-equiv="refresh" content="0;url=%s">' % html.escape(refresh) if refresh else ""
    return 200, [], ('<!DOCTYPE html><html><head><meta charset="utf-8"><title>%s</title>%s</head>'
                     '<body><h1>%s</h1>%s</body></html>' % (html.escape(title), meta, html.escape(title), body))


def p(text):
    return "<p>%s</p>" % html.escape(text)


@route("/API/php/launch.php")
def launch(req):
    """The runwc page: opens the service with the ticket named by nickname (or its home page without one)."""
    q = req.query
    site = q.get("site", "")
    prefix, title = SERVICES.get(site, (site.lower(), PAGES["wavveontitle"] if site == "Wavveon" else site))
    if q.get("cmd") != "runwc" or not site:
        return 404, [], "unknown command"
    home, clip = BASE + "/svc/" + prefix, q.get("clip", "")
    # a clip on the service's own site (its TV sign-in page) opens that page with the ticket
    target = (clip + "?" + urllib.parse.urlencode({"ticket": q.get("nickname", "")}) if clip.startswith(home + "/") else
              home + "?" + urllib.parse.urlencode({"ticket": q.get("nickname", ""), "clip": clip}))
    if q.get("nickname"):
        t = seeded()["tickets"].get(q["nickname"])
        if not t or t["service"] != site or not ticket_active(t, seeded()):
            return page(title, p("이용권이 없습니다. 런처에서 다시 실행하세요."))
    return page(title, p("%s 여는 중... (%s %s)" % (title, q.get("name", ""), q.get("code", ""))), target)


@route("/svc/*")
def service_page(req):
    prefix = req.path.split("/")[2]
    tag = next((t for t, (px, _) in SERVICES.items() if px == prefix), "Wavveon" if prefix == "wavveon" else "")
    title = SERVICES[tag][1] if tag in SERVICES else PAGES["wavveontitle"]
    t = seeded()["tickets"].get(req.query.get("ticket", ""))
    if t and t["service"] == tag and ticket_active(t, seeded()):
        body = p("계정 %s 으로 로그인됨" % t["account"])
    elif tag == "Wavveon":
        body = p("웨이브 온")
    else:
        body = p("로그인되지 않았습니다.")
    return page(title, body + (p("재생: " + req.query["clip"]) if req.query.get("clip") else ""))


@route("/svc/netflix/tv8")
def tv_signin(req):
    """Netflix's TV sign-in page, opened with a ticket: the code a TV shows (eight digits) signs that TV in to the
    ticket's account; tvlogins keeps the code, the room the ticket was taken for and the account. The answer is
    #result, of class "ok" when the TV is signed in."""
    st, f = seeded(), req.form
    title = SERVICES["Netflix"][1]
    if req.method != "POST":
        return page(title, '<form method="post"><input type="hidden" name="ticket" value="%s"><input name="code">'
                    '<button type="submit">계속</button></form>' % html.escape(req.query.get("ticket", "")))
    t = st["tickets"].get(f.get("ticket", ""))
    if not t or t["service"] != "Netflix" or not ticket_active(t, st):
        said, ok = "이용권이 없습니다. 런처에서 다시 실행하세요.", False
    elif not (len(f.get("code", "")) == 8 and f["code"].isdigit()):
        said, ok = "TV에 표시된 8자리 코드를 입력하세요.", False
    else:
        st.setdefault("tvlogins", []).append({"code": f["code"], "room": t["room"], "account": t["account"],
                                              "mac": t["mac"], "time": now()})
        save()
        said, ok = "%s호 TV가 넷플릭스에 로그인되었습니다." % t["room"], True
    return page(title, '<p id="result" class="%s">%s</p>' % ("ok" if ok else "refused", html.escape(said)))


@route("/ctv/channel.php")
def ctv(req):
    q, st = req.query, seeded()
    a = st["ctv_auth"].get(q.get("clip", ""))
    if not a or a["code"] != q.get("code") or a["until"] < time.time():
        return page(PAGES["ctvtitle"], p("인증되지 않은 접속입니다."))
    return page(PAGES["ctvtitle"], p("%s 채널 방송 중 (%s호)" % (q.get("title", ""), q.get("room", ""))))


@route("/admin.php")
def admin(req):
    """The motel's admin page for a room: turns the room's services on and off, and marks the motel's admin PC."""
    st = seeded()
    mac = req.query.get("id", "")
    room = st["rooms"].get(mac)
    if not room:
        return page(PAGES["admintitle"], p("등록된 PC가 아닙니다."))
    all_services = st["motels"][room["code"]]["services"]
    if req.method == "POST":
        room["services"] = [s for s in all_services if req.form.get(s) == "Y"]
        room["admin"] = req.form.get("admin") == "Y"
        room["changed"] = True
        save()
    boxes = "".join('<label><input type="checkbox" name="%s" value="Y"%s>%s</label><br>'
                    % (s, " checked" if s in room["services"] else "", s) for s in all_services)
    boxes += '<label><input type="checkbox" name="admin" value="Y"%s>관리자 PC</label><br>' % (" checked" if room.get("admin") else "")
    return page(PAGES["admintitle"], '<form method="post">%s<button type="submit">저장</button></form>' % boxes)


@route("/event.php")
def event(req):
    calls = "".join('<button onclick="window.external.%s(\'%s\')">%s</button>' % c
                    for c in (("WinGame", "Yes", "당첨"), ("LooseGame", "", "꽝"), ("tryGame", "", "다시")))
    return page("dravorio 이벤트", calls)


SIMPLE = {"/free/movie.php": PAGES["freetitle"], "/premium/vod.php": PAGES["premiumtitle"],
          "/message.php": PAGES["messagehometitle"], "/motel.php": PAGES["motelmessagetitle"],
          "/service/1.php": PAGES["service1.title"], "/service/2.php": PAGES["service2.title"],
          "/slider.php": "slider", "/free/site1.php": "무료웹툰", "/free/site2.php": "비밀검색",
          "/ctv/preroll.php": "preroll", "/info/repair.php": "사이트 수리중", "/": PAGES["homepagetitle"]}


@route(*SIMPLE)
def simple(req):
    return page(SIMPLE[req.path], "".join(p("%s: %s" % kv) for kv in sorted(req.query.items())))


@route("/proxy.pac")
def pac(req):
    return 200, [("Content-Type", "application/x-ns-proxy-autoconfig")], 'function FindProxyForURL(url, host) { return "DIRECT"; }'


@route("/img/*")
def image(req):
    """A small PNG of one colour, chosen by the image's name."""
    name = req.path.rsplit("/", 1)[1]
    rgb = bytes(zlib.crc32(name.encode()).to_bytes(4, "big")[:3])
    w, h = (120, 40)
    raw = b"".join(b"\x00" + rgb * w for _ in range(h))
    chunk = lambda kind, data: struct.pack(">I", len(data)) + kind + data + struct.pack(">I", zlib.crc32(kind + data))
    png = (b"\x89PNG\r\n\x1a\n" + chunk(b"IHDR", struct.pack(">IIBBBBB", w, h, 8, 2, 0, 0, 0))
           + chunk(b"IDAT", zlib.compress(raw)) + chunk(b"IEND", b""))
    return 200, [("Content-Type", "image/png")], png
