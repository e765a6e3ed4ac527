# Stand-in for Active Directory: the LDAP front on 127.0.0.1:389 that gives slapd (behind it) AD's bind names and DN spelling.
# - A simple bind whose name is not a DN (a logon name "jdoe", "jdoe@example.com" or "EXAMPLE\jdoe", as AD takes them)
#   is bound as the user entry whose sAMAccountName or userPrincipalName it is; slapd checks the password.
# - Entry names and DN values in search results are spelled as AD spells them (CN=, OU=, DC=); slapd writes cn=, ou=, dc=.
# Everything else passes through unchanged.
import asyncio
import base64
import re
import subprocess
import sys

LISTEN = ("127.0.0.1", int(sys.argv[1]) if len(sys.argv) > 1 else 389)
BACKEND = ("127.0.0.1", int(sys.argv[2]) if len(sys.argv) > 2 else 3890)
BASE = "DC=example,DC=com"
DN_ATTRS = {"memberof", "member", "distinguishedname", "defaultnamingcontext", "namingcontexts", "manager"}
TYPE_RE = re.compile(r"(^|(?<!\\)[,+])\s*(cn|ou|dc)=", re.I)


def read_len(b, p):
    """Length at b[p]: (length, position after it), or None when incomplete."""
    if p >= len(b):
        return None
    n = b[p]
    if n < 0x80:
        return n, p + 1
    k = n & 0x7F
    if p + 1 + k > len(b):
        return None
    return int.from_bytes(b[p + 1:p + 1 + k], "big"), p + 1 + k


def tlv(b, p):
    """(tag, value start, value end) of the element at p."""
    ln, q = read_len(b, p + 1)
    return b[p], q, q + ln


def enc(tag, value):
    n = len(value)
    if n < 0x80:
        head = bytes([n])
    else:
        nb = n.to_bytes((n.bit_length() + 7) // 8, "big")
        head = bytes([0x80 | len(nb)]) + nb
    return bytes([tag]) + head + value


def ad_dn(dn):
    return TYPE_RE.sub(lambda m: m.group(1) + m.group(2).upper() + "=", dn)


def esc(v):
    return "".join("\\%02x" % ord(c) if c in "\\*()\0" else c for c in v)


def resolve(name):
    """The DN of the user a logon name names, or a DN that does not exist (so the bind is refused)."""
    n = name.split("\\")[-1]
    flt = "(&(objectClass=user)(|(sAMAccountName=%s)(userPrincipalName=%s)))" % (esc(n), esc(n))
    out = subprocess.run(["ldapsearch", "-x", "-LLL", "-o", "ldif-wrap=no", "-H", "ldap://%s:%d" % BACKEND,
                          "-b", BASE, flt, "1.1"], capture_output=True, text=True).stdout
    dns = []
    for line in out.splitlines():
        if line.startswith("dn:: "):
            dns.append(base64.b64decode(line[5:]).decode("utf-8"))
        elif line.startswith("dn: "):
            dns.append(line[4:])
    return dns[0] if len(dns) == 1 else "CN=no such user,CN=Users," + BASE


def split(msg):
    """(messageID element, protocolOp element, the rest) of one LDAPMessage."""
    _, s, e = tlv(msg, 0)
    _, _, e1 = tlv(msg, s)
    _, _, e2 = tlv(msg, e1)
    return msg[s:e1], msg[e1:e2], msg[e2:e]


def fix_bind(msg):
    mid, op, rest = split(msg)
    if op[0] != 0x60:
        return msg
    _, s, e = tlv(op, 0)
    _, _, v_end = tlv(op, s)                   # version
    _, ns, ne = tlv(op, v_end)                 # name
    name = op[ns:ne].decode("utf-8", "replace")
    auth = op[ne:e]
    if not name or "=" in name or auth[:1] != b"\x80":
        return msg
    dn = resolve(name).encode("utf-8")
    op = enc(0x60, op[s:v_end] + enc(0x04, dn) + auth)
    return enc(0x30, mid + op + rest)


def fix_entry(msg):
    mid, op, rest = split(msg)
    if op[0] != 0x64:
        return msg
    _, s, e = tlv(op, 0)
    _, ns, ne = tlv(op, s)                     # objectName
    dn = ad_dn(op[ns:ne].decode("utf-8"))
    _, ls, le = tlv(op, ne)                    # attributes
    attrs = b""
    p = ls
    while p < le:
        _, as_, ae = tlv(op, p)
        _, ts, te = tlv(op, as_)
        atype = op[ts:te].decode("utf-8")
        _, vs, ve = tlv(op, te)
        vals = op[vs:ve]
        if atype.lower() in DN_ATTRS:
            nv = b""
            q = vs
            while q < ve:
                _, xs, xe = tlv(op, q)
                nv += enc(0x04, ad_dn(op[xs:xe].decode("utf-8")).encode("utf-8"))
                q = xe
            vals = nv
        attrs += enc(0x30, enc(0x04, op[ts:te]) + enc(0x31, vals))
        p = ae
    op = enc(0x64, enc(0x04, dn.encode("utf-8")) + enc(0x30, attrs))
    return enc(0x30, mid + op + rest)


async def pump(reader, writer, fix):
    buf = b""
    try:
        while True:
            data = await reader.read(65536)
            if not data:
                break
            buf += data
            while len(buf) >= 2:
                r = read_len(buf, 1)
                if r is None or r[1] + r[0] > len(buf):
                    break
                end = r[1] + r[0]
                msg, buf = buf[:end], buf[end:]
                try:
                    msg = await asyncio.get_running_loop().run_in_executor(None, fix, msg)
                except Exception:
                    pass
                writer.write(msg)
            await writer.drain()
    except (ConnectionError, asyncio.IncompleteReadError):
        pass
    finally:
        try:
            writer.close()
        except Exception:
            pass


async def client(creader, cwriter):
    try:
        breader, bwriter = await asyncio.open_connection(*BACKEND)
    except OSError:
        cwriter.close()
        return
    await asyncio.gather(pump(creader, bwriter, fix_bind), pump(breader, cwriter, fix_entry))


async def main():
    server = await asyncio.start_server(client, *LISTEN)
    async with server:
        await server.serve_forever()


if __name__ == "__main__":
    asyncio.run(main())
