# Stand-in for the user's mail server (port 25 on this machine), to try the mail rules: prints
# each mail it gets, through Debian's python3-aiosmtpd. It asks for STARTTLS with the certificate
# and key given as arguments, at OpenSSL's security level 0 (at the default level Python's
# OpenSSL refuses the handshake of Mono's SmtpClient), and takes any login.
import ssl, sys, time
from aiosmtpd.controller import Controller
from aiosmtpd.handlers import Debugging
from aiosmtpd.smtp import AuthResult

tls = ssl.SSLContext(ssl.PROTOCOL_TLS_SERVER)
tls.load_cert_chain(sys.argv[1], sys.argv[2])
tls.set_ciphers("DEFAULT:@SECLEVEL=0")
Controller(Debugging(), hostname="127.0.0.1", port=25, tls_context=tls, require_starttls=True,
           authenticator=lambda *login: AuthResult(success=True)).start()
while True:
    time.sleep(3600)
