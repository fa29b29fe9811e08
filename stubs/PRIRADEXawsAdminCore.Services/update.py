# Stand-in for the vendor's update service (WCF, SOAP 1.1 over HTTPS, BasicHttpBinding; app
# setting UpdateServiceUrl = https://127.0.0.1:<port>/UpdateService.svc): answers
# IUpdateService.GetReleaseInfo(currentVersion, language, licencee, autoUpdate) from the release
# list it holds. The newest release above currentVersion is offered; ContainsCriticalUpdates tells
# whether any skipped release is critical; automatic updates (autoUpdate=true) are offered only
# for releases marked "automatic". Notes and info addresses get the language as a query value.
# A malformed version is answered with the contract's ArgumentFault.
# Start: python3 update.py --releases releases.json [--port N]   (a self-signed certificate for
# 127.0.0.1 is made with openssl at start)
# releases.json: [{"version": "1.31.0.0", "critical": false, "automatic": true,
#                  "publishingLocation": "...", "releaseNotesLocation": "...", "additionalInfoLocation": "..."}]
import json
import os
import ssl
import subprocess
import tempfile
from xml.etree import ElementTree
from xml.sax.saxutils import escape

import standin

RELEASES = []
ENVELOPE = ('<s:Envelope xmlns:s="http://schemas.xmlsoap.org/soap/envelope/"><s:Body>%s</s:Body></s:Envelope>')
ENTITIES = "http://schemas.datacontract.org/2004/07/PRIRADEX.aws.WebService.Entities"


def version_tuple(text):
    parts = [int(p) for p in text.split(".")]
    if not 2 <= len(parts) <= 4 or any(p < 0 for p in parts):
        raise ValueError(text)
    return tuple(parts + [0] * (4 - len(parts)))


def location(url, language):
    return escape(url + ("&" if "?" in url else "?") + "language=" + language) if url else None


def release_xml(release, language):
    major, minor, build, revision = version_tuple(release["version"])
    members = []
    for name, value in (("AdditionalInfoLocation", location(release.get("additionalInfoLocation"), language)),
                        ("CriticalUpdate", "true" if release.get("critical") else "false"),
                        ("PublishingLocation", escape(release.get("publishingLocation") or "") or None),
                        ("ReleaseNotesLocation", location(release.get("releaseNotesLocation"), language))):
        members.append('<a:%s i:nil="true"/>' % name if value is None else "<a:%s>%s</a:%s>" % (name, value, name))
    members.append('<a:Version xmlns:b="http://schemas.datacontract.org/2004/07/System"><b:_Build>%d</b:_Build>'
                   '<b:_Major>%d</b:_Major><b:_Minor>%d</b:_Minor><b:_Revision>%d</b:_Revision></a:Version>'
                   % (build, major, minor, revision))
    return "<a:NewRelease>%s</a:NewRelease>" % "".join(members)


def release_info(current, language, auto_update):
    newer = sorted((r for r in RELEASES if version_tuple(r["version"]) > current), key=lambda r: version_tuple(r["version"]))
    offered = [r for r in newer if not auto_update or r.get("automatic")]
    newest = offered[-1] if offered else None
    return ('<GetReleaseInfoResponse xmlns="http://tempuri.org/"><GetReleaseInfoResult xmlns:a="%s" '
            'xmlns:i="http://www.w3.org/2001/XMLSchema-instance"><a:CanUpdate>%s</a:CanUpdate>'
            '<a:ContainsCriticalUpdates>%s</a:ContainsCriticalUpdates><a:IsNewer>%s</a:IsNewer>%s'
            '</GetReleaseInfoResult></GetReleaseInfoResponse>'
            % (ENTITIES, "true" if newest else "false",
               "true" if any(r.get("critical") for r in newer) else "false",
               "true" if newer else "false",
               release_xml(newest, language) if newest else '<a:NewRelease i:nil="true"/>'))


def fault(message, parameter):
    return ('<s:Fault><faultcode>s:Client</faultcode><faultstring xml:lang="en-US">%s</faultstring><detail>'
            '<ArgumentFault xmlns="http://schemas.datacontract.org/2004/07/PRIRADEX.aws.WebService" '
            'xmlns:i="http://www.w3.org/2001/XMLSchema-instance"><Message>%s</Message>'
            '<parameterName>%s</parameterName></ArgumentFault></detail></s:Fault>'
            % (escape(message), escape(message), parameter))


class Update(standin.Handler):
    def handle_request(self, method):
        path, _ = self.route()
        action = self.headers.get("SOAPAction", "").strip('"')
        if method != "POST" or not path.endswith("/UpdateService.svc") or action != "http://tempuri.org/IUpdateService/GetReleaseInfo":
            return self.send(404, "", "text/plain")
        values = {}
        for element in ElementTree.fromstring(self.body()).iter():
            values[element.tag.rsplit("}", 1)[-1]] = element.text or ""
        try:
            current = version_tuple(values.get("currentVersion", ""))
        except ValueError:
            return self.send(500, ENVELOPE % fault("The current version is not a version number.", "currentVersion"),
                             "text/xml")
        body = release_info(current, values.get("language", ""), values.get("autoUpdate") == "true")
        self.send(200, ENVELOPE % body, "text/xml")


def wrap(sock):
    folder = tempfile.mkdtemp(prefix="update-standin-")
    cert, key = os.path.join(folder, "cert.pem"), os.path.join(folder, "key.pem")
    subprocess.run(["openssl", "req", "-x509", "-newkey", "rsa:2048", "-nodes", "-days", "1", "-subj", "/CN=127.0.0.1",
                    "-keyout", key, "-out", cert], check=True, capture_output=True)
    context = ssl.SSLContext(ssl.PROTOCOL_TLS_SERVER)
    context.load_cert_chain(cert, key)
    return context.wrap_socket(sock, server_side=True)


if __name__ == "__main__":
    with open(standin.argument("--releases"), encoding="utf-8") as f:
        RELEASES = json.load(f)
    standin.serve(Update, standin.port_argument(), wrap)
