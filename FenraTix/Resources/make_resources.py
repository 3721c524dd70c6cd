#!/usr/bin/env python3
"""Writes FenraTix's placeholder art and sounds into this folder, and the three .resx files that
name them (ResXFileRef, no inline data but the designer's RectangleF values).
Art: plain toned squares and arrow icons. Sounds: 8 kHz 8-bit mono sine tones, the number in the
name = volume 1..5. Run: python3 make_resources.py"""
import math, os, struct, zlib

HERE = os.path.dirname(os.path.abspath(__file__))
SRC = os.path.dirname(HERE)

def png(path, pixels, size=16):
    raw = b''.join(b'\0' + b''.join(bytes(pixels(x, y)) for x in range(size)) for y in range(size))
    chunk = lambda t, d: struct.pack('>I', len(d)) + t + d + struct.pack('>I', zlib.crc32(t + d))
    with open(path, 'wb') as f:
        f.write(b'\x89PNG\r\n\x1a\n' + chunk(b'IHDR', struct.pack('>IIBBBBB', size, size, 8, 6, 0, 0, 0))
                + chunk(b'IDAT', zlib.compress(raw)) + chunk(b'IEND', b''))

def ico(path, pixels, size=16):
    """One 32-bit BMP image: header, bottom-up BGRA rows, then the AND mask (all 0)."""
    bgra = b''.join(bytes((b, g, r, a)) for y in reversed(range(size)) for x in range(size)
                    for (r, g, b, a) in [pixels(x, y)])
    mask = bytes(((size + 31) // 32) * 4 * size)
    bmp = struct.pack('<IiiHHIIiiII', 40, size, size * 2, 1, 32, 0, len(bgra) + len(mask), 0, 0, 0, 0) + bgra + mask
    with open(path, 'wb') as f:
        f.write(struct.pack('<HHH', 0, 1, 1) + struct.pack('<BBBBHHII', size, size, 0, 0, 1, 32, len(bmp), 22) + bmp)

def square(tone):
    edge = tuple(c * 2 // 3 for c in tone)
    return lambda x, y: (edge if x in (0, 15) or y in (0, 15) else tone) + (255,)

def arrow(up):
    def p(x, y):
        row = y if up else 15 - y
        inside = 4 <= row <= 11 and abs(x - 7.5) <= (row - 4) * 0.75 + 0.5
        return (40, 40, 120, 255) if inside else (0, 0, 0, 0)
    return p

def wav(path, freq, seconds, volume, rate=8000):
    n = int(rate * seconds)
    fade = rate // 100
    data = bytes(128 + int(127 * volume / 5 * min(1, i / fade, (n - i) / fade) * math.sin(2 * math.pi * freq * i / rate))
                 for i in range(n))
    with open(path, 'wb') as f:
        f.write(b'RIFF' + struct.pack('<I', 36 + n) + b'WAVEfmt ' + struct.pack('<IHHIIHH', 16, 1, 1, rate, rate, 1, 8)
                + b'data' + struct.pack('<I', n) + data)

TOOLBAR = {'btn_LoadData': (250, 220, 120), 'btn_SaveData': (120, 170, 240), 'btn_SaveRRfile': (120, 200, 200),
           'btn_SaveImage': (200, 160, 230), 'btn_Run': (110, 200, 110), 'btn_Trigger': (240, 160, 100),
           'btn_Sound': (180, 180, 180), 'btn_Help': (130, 160, 250), 'btn_Print': (210, 210, 210)}
SOUNDS = {'AlarmL': (400, 0.4), 'AlarmH': (1200, 0.4), 'MonitorBeep': (1000, 0.125), 'LongSound': (600, 1.0)}
# BinaryFormatter form of RectangleF(0, 0, 0, 0): the designers cast these entries to RectangleF.
RECTANGLEF = ('AAEAAAD/////AQAAAAAAAAAMAgAAAFFTeXN0ZW0uRHJhd2luZywgVmVyc2lvbj00LjAuMC4wLCBDdWx0dXJlPW5ldXRyYWws'
              'IFB1YmxpY0tleVRva2VuPWIwM2Y1ZjdmMTFkNTBhM2EFAQAAABlTeXN0ZW0uRHJhd2luZy5SZWN0YW5nbGVGBAAAAAF4AXkF'
              'd2lkdGgGaGVpZ2h0AAAAAAsLCwsCAAAAAAAAAAAAAAAAAAAAAAAAAAs=')

def resx(path, entries):
    head = ('<?xml version="1.0" encoding="utf-8"?>\n<root>\n'
            + ''.join('  <resheader name="%s">\n    <value>%s</value>\n  </resheader>\n' % kv for kv in [
                ('resmimetype', 'text/microsoft-resx'), ('version', '2.0'),
                ('reader', 'System.Resources.ResXResourceReader, System.Windows.Forms, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089'),
                ('writer', 'System.Resources.ResXResourceWriter, System.Windows.Forms, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089')])
            + '  <assembly alias="System.Windows.Forms" name="System.Windows.Forms, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089" />\n')
    with open(path, 'w', newline='\r\n') as f:
        f.write(head + ''.join(entries) + '</root>\n')

def ref(name, rel, typ):
    return ('  <data name="%s" type="System.Resources.ResXFileRef, System.Windows.Forms">\n'
            '    <value>%s;%s</value>\n  </data>\n' % (name, rel, typ))

def rect(name):
    return ('  <data name="%s" mimetype="application/x-microsoft.net.object.binary.base64">\n'
            '    <value>%s</value>\n  </data>\n' % (name, RECTANGLEF))

BITMAP, ICON, STREAM = 'System.Drawing.Bitmap, System.Drawing', 'System.Drawing.Icon, System.Drawing', 'System.IO.MemoryStream, mscorlib, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089'

for name, tone in TOOLBAR.items():
    png(os.path.join(HERE, name + '.png'), square(tone))
ico(os.path.join(HERE, 'FenraTix.ico'), square((200, 60, 60)))
ico(os.path.join(HERE, 'UP.ico'), arrow(True))
ico(os.path.join(HERE, 'DOWN.ico'), arrow(False))
for name, (freq, seconds) in SOUNDS.items():
    for volume in range(1, 6):
        wav(os.path.join(HERE, '%s%d.wav' % (name, volume)), freq, seconds, volume)

resx(os.path.join(SRC, 'Form1.resx'),
     [ref(n + '.Image', 'Resources/%s.png' % n, BITMAP) for n in TOOLBAR]
     + [rect('DesignerRectTracker%d.TrackerRectangle' % i) for i in range(1, 21)]
     + [ref('$this.Icon', 'Resources/FenraTix.ico', ICON)])
resx(os.path.join(SRC, 'Form_Print.resx'), [rect('DesignerRectTracker%d.TrackerRectangle' % i) for i in range(1, 5)])
resx(os.path.join(SRC, 'My', 'Resources', 'Resources.resx'),
     [ref(n, '../../Resources/%s.ico' % n, ICON) for n in ('UP', 'DOWN')]
     + [ref('%s%d' % (n, v), '../../Resources/%s%d.wav' % (n, v), STREAM) for n in SOUNDS for v in range(1, 6)])
