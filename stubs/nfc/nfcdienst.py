#!/usr/bin/env python3
# Stand-in for the NFC web service (SOAP 1.1, contract BTUnfcServiceSoap of
# 002_ZENVATOObsaNorDLLComm/src/ZENVATO/ObsaNor/Reference.vb), as far as CNFC calls it:
# ReadUnreadBookings, UpdateUnreadBookings, BookingsByCustomerDateFromDateTo, DownloadPictureByName.
# usage: nfcdienst.py PORT FOLDER   (listens on 127.0.0.1:PORT)
# FOLDER/buchungen.txt: one booking a line, tab-separated:
#   customer, BookingDate (yyyy-MM-dd HH:mm), SerialNumber, Description, PictureName, GPSData, read (0/1)
# Pictures are the files FOLDER/<PictureName>. DataSets go back in the ASMX form (schema + diffgram),
# always with one table; BookingDate is a string.
import base64, datetime, os, sys, xml.etree.ElementTree as ET
from http.server import BaseHTTPRequestHandler, HTTPServer
from xml.sax.saxutils import escape

NS = 'http://vendor.example/'
ORDNER = sys.argv[2]
SPALTEN = ['BookingDate', 'SerialNumber', 'Description', 'PictureName', 'GPSData']


def buchungen():
    datei = os.path.join(ORDNER, 'buchungen.txt')
    if not os.path.exists(datei):
        return []
    return [z.rstrip('\r\n').split('\t') for z in open(datei, encoding='utf-8') if z.strip()]


def datensatz(zeilen):
    schema = ''.join('<xs:element name="%s" type="xs:string" minOccurs="0"/>' % s for s in SPALTEN)
    tab = ''.join('<Table diffgr:id="Table%d" msdata:rowOrder="%d">' % (i + 1, i) +
                  ''.join('<%s>%s</%s>' % (s, escape(z[j + 1]), s) for j, s in enumerate(SPALTEN) if z[j + 1] != '') +
                  '</Table>' for i, z in enumerate(zeilen))
    return ('<xs:schema id="NewDataSet" xmlns="" xmlns:xs="http://www.w3.org/2001/XMLSchema" '
            'xmlns:msdata="urn:schemas-microsoft-com:xml-msdata"><xs:element name="NewDataSet" '
            'msdata:IsDataSet="true" msdata:UseCurrentLocale="true"><xs:complexType><xs:choice minOccurs="0" '
            'maxOccurs="unbounded"><xs:element name="Table"><xs:complexType><xs:sequence>' + schema +
            '</xs:sequence></xs:complexType></xs:element></xs:choice></xs:complexType></xs:element></xs:schema>'
            '<diffgr:diffgram xmlns:msdata="urn:schemas-microsoft-com:xml-msdata" '
            'xmlns:diffgr="urn:schemas-microsoft-com:xml-diffgram-v1"><NewDataSet xmlns="">' + tab +
            '</NewDataSet></diffgr:diffgram>')


def zeit(text):
    for f in ('%d.%m.%Y %H:%M', '%Y-%m-%d %H:%M'):
        try:
            return datetime.datetime.strptime(text.strip(), f)
        except ValueError:
            pass
    raise ValueError(text)


def ausfuehren(name, a):
    if name == 'ReadUnreadBookings':
        return datensatz([z for z in buchungen() if z[0] == a['CustomerID'] and z[6] == '0'])
    if name == 'UpdateUnreadBookings':
        alle = buchungen()
        n = 0
        for z in alle:
            if z[0] == a['CustomerID'] and z[6] == '0':
                z[6] = '1'
                n += 1
        with open(os.path.join(ORDNER, 'buchungen.txt'), 'w', encoding='utf-8') as d:
            d.writelines('\t'.join(z) + '\n' for z in alle)
        return str(n)
    if name == 'BookingsByCustomerDateFromDateTo':
        von, bis = zeit(a['DateFrom']), zeit(a['DateTo'])
        return datensatz([z for z in buchungen() if z[0] == a['CustomerID'] and von <= zeit(z[1]) <= bis])
    if name == 'DownloadPictureByName':
        datei = os.path.join(ORDNER, os.path.basename(a['FileName']))
        return base64.b64encode(open(datei, 'rb').read()).decode() if os.path.exists(datei) else ''
    raise KeyError(name)


class Dienst(BaseHTTPRequestHandler):
    def do_POST(self):
        body = ET.fromstring(self.rfile.read(int(self.headers['Content-Length'])))
        anfrage = body.find('{http://schemas.xmlsoap.org/soap/envelope/}Body')[0]
        name = anfrage.tag.split('}')[1]
        a = {k.tag.split('}')[1]: (k.text or '') for k in anfrage}
        try:
            ergebnis = ausfuehren(name, a)
            if not ergebnis.startswith('<xs:schema'):
                ergebnis = escape(ergebnis)
            antwort = ('<%sResponse xmlns="%s"><%sResult>%s</%sResult></%sResponse>'
                       % (name, NS, name, ergebnis, name, name))
            code = 200
        except Exception as f:
            antwort = '<soap:Fault><faultcode>soap:Server</faultcode><faultstring>%s</faultstring></soap:Fault>' % escape(str(f))
            code = 500
        daten = ('<?xml version="1.0" encoding="utf-8"?><soap:Envelope '
                 'xmlns:soap="http://schemas.xmlsoap.org/soap/envelope/"><soap:Body>%s</soap:Body></soap:Envelope>'
                 % antwort).encode('utf-8')
        self.send_response(code)
        self.send_header('Content-Type', 'text/xml; charset=utf-8')
        self.send_header('Content-Length', str(len(daten)))
        self.end_headers()
        self.wfile.write(daten)

    def log_message(self, *args):
        pass


HTTPServer(('127.0.0.1', int(sys.argv[1])), Dienst).serve_forever()
