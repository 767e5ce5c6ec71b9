#!/usr/bin/env python3
# Stand-in for a collector on a serial line (CM800, CM1000, CProxy, CM3000, CM3000GSM of DLL.Comm):
# talks the line protocol described at the top of 002_ZENVATOObsaNorDLLComm/src/CKollektor.vb on
# stdin/stdout, which socat joins to a pty:
#   socat pty,raw,echo=0,link=PORT EXEC:"python3 kollektor.py AUSLESUNG UHR [gsm]"
# AUSLESUNG: file with the answer line "serial;hex read-out" (the read-out may be empty).
# "L" CR sends that line; "U yyMMddHHmmss" CR appends the time to the file UHR.
# gsm: sends the line unasked (after 1.5 s, when the port is open), as the GSM modem does.
import os, sys, time

antwort = (open(sys.argv[1]).read().strip() + '\r\n').encode()
if len(sys.argv) > 3:
    time.sleep(1.5)
    os.write(1, antwort)
puffer = b''
while True:
    try:
        daten = os.read(0, 256)
    except OSError:
        break
    if not daten:
        break
    puffer += daten
    while b'\r' in puffer:
        befehl, puffer = puffer.split(b'\r', 1)
        befehl = befehl.decode('ascii', 'replace').strip()
        if befehl == 'L':
            os.write(1, antwort)
        elif befehl.startswith('U'):
            with open(sys.argv[2], 'a') as uhr:
                uhr.write(befehl[1:] + '\n')
