# Writes the eight wavetables that Wavetables.resx names, in the layout Wavetable.Load reads:
# Int32 count, then per waveform Int32 length and that many Singles (little-endian).
# Each table holds one cycle per quarter of the 128 MIDI notes, built from harmonics that stay
# below 22050 Hz at the top note of that quarter. Run: python3 make_wavetables.py
import math, struct

LENGTH, COUNT = 1024, 4
SHAPES = {  # harmonic number -> amplitude of its sine
    'Sawtooth': lambda n: 1 / n,
    'Square': lambda n: 1 / n if n % 2 else 0,
    'Triangle': lambda n: (-1) ** (n // 2) / n ** 2 if n % 2 else 0,
    'Sine': lambda n: 1 if n == 1 else 0,
    'Bell': lambda n: {1: 1, 2: 0.6, 3: 0.2, 5: 0.4, 7: 0.3, 9: 0.15}.get(n, 0),
    'Organ': lambda n: {1: 1, 2: 0.8, 3: 0.6, 4: 0.5, 6: 0.3, 8: 0.25}.get(n, 0),
    'Harpsichord': lambda n: n ** -0.7,
    'Bass': lambda n: {1: 1, 2: 0.5, 3: 0.25, 4: 0.1}.get(n, 0),
}

for name, amplitude in SHAPES.items():
    out = struct.pack('<i', COUNT)
    for part in range(COUNT):
        top = (part + 1) * 128 // COUNT - 1
        harmonics = min(LENGTH // 2 - 1, max(1, int(22050 / (440 * 2 ** ((top - 69) / 12)))))
        wave = [sum(amplitude(n) * math.sin(2 * math.pi * n * i / LENGTH) for n in range(1, harmonics + 1))
                for i in range(LENGTH)]
        peak = max(abs(s) for s in wave)
        out += struct.pack('<i', LENGTH) + struct.pack('<%df' % LENGTH, *(s / peak for s in wave))
    open(name + '.bin', 'wb').write(out)
