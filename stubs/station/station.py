#!/usr/bin/env python3
# Stand-in for the Ethernet station 3000+ on its serial set-up line (006 lokalKonfig6000), on
# stdin/stdout, which socat joins to a pty:
#   socat pty,raw,echo=0,link=PORT "EXEC:python3 station.py RAHMEN"
# Each 24-byte frame (bytes 0-22, byte 23 their XOR) is appended as hex to the file RAHMEN and
# answered with 24 bytes: 04, the command byte, 0F (00 if the checksum is wrong), zeros, checksum.
import sys
from functools import reduce

while True:
    rahmen = sys.stdin.buffer.read(24)
    if len(rahmen) < 24:
        break
    with open(sys.argv[1], 'a') as datei:
        datei.write(rahmen.hex() + '\n')
    quittung = 0x0F if reduce(lambda a, b: a ^ b, rahmen[:23]) == rahmen[23] else 0
    sys.stdout.buffer.write(bytes([4, rahmen[1], quittung]) + bytes(20) + bytes([4 ^ rahmen[1] ^ quittung]))
    sys.stdout.buffer.flush()
