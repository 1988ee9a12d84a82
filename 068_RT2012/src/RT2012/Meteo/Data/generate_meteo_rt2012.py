#!/usr/bin/env python3
"""Writes the hourly weather files of the RT2012 engine that the RE2020 engine does not hold.

Synthetic, deterministic weather (not the regulation data). The Th-BC stations that RT2012 shares
with RE2020 (same climate zone, same station: Trappes, Nancy, Macon, Rennes, Agen, Carpentras,
Marignane for Bouches-du-Rhone) are read from 046_RE2020/src/Services/Meteo/Data/<zone>.txt.gz,
linked into RT2012.dll; this script writes only:

- the two Th-BC stations of RT2012 alone, H2b_La_Rochelle and H3_Nice: 8760 lines, by the
  generator of the RE2020 engine (046_RE2020/src/Services/Meteo/Data/generate_meteo.py, same method
  and same 12 columns; RT2012 reads the first 9, i.e. matrix columns 1 to 9);
- the Th-E summer sequences THCE2012_<group>.txt.gz of the department groups Ea to Ed (coast,
  inland; Ec inland West/East, Ed coast West/East), in the compact form of
  COMETH_Matrice_Meteo_THCE2012_Eb_littoral (which keeps its own table): one hot summer day
  repeated over 28 days, 672 lines of 10 values, matrix columns 1 to 10:
  1 outdoor temperature (C), 2 humidity ratio (g/kg), 3 direct normal and 4 diffuse horizontal
  irradiance (W/m2), 5 sky temperature (C, outdoor minus 12.727 as in Eb_littoral), 6 wind (m/s),
  7 cold water temperature (C), 8 sun height (deg, 0.001 at night), 9 sun azimuth (deg from
  south, east negative), 10 as column 10 of Eb_littoral (not read by the engine).
  Temperature follows the daily curve of Eb_littoral scaled between the group's minimum and
  maximum; sun and radiation (clear sky, light haze, formulas of the RE2020 generator) from the
  group's latitude on 16 July, in solar time.

Run from this folder: python3 generate_meteo_rt2012.py
"""
import gzip
import math
import os
import sys

HERE = os.path.dirname(os.path.abspath(__file__))
sys.path.insert(0, os.path.join(HERE, "..", "..", "..", "..", "..", "046_RE2020", "src", "Services", "Meteo", "Data"))
import generate_meteo as re2020  # noqa: E402

# Th-BC stations of RT2012 alone, in the parameters of the RE2020 generator
STATIONS = {
    "H2b_La_Rochelle": (46.15, -1.15, 13.0, 7.0, 8.0, 4.5, 78, 0.50),
    "H3_Nice":         (43.65, 7.20, 16.0, 7.5, 7.5, 3.0, 68, 0.35),
}

# Eb_littoral: hourly outdoor temperature of its day and its column 10
EB_THETA = [18.71975, 17.98525, 17.2215, 16.617, 16.47075, 17.0395, 18.39475, 20.3675, 22.60025, 24.703,
            26.40275, 27.61825, 28.4275, 28.95725, 29.26275, 29.279, 28.86625, 27.914, 26.458, 24.69325,
            22.9155, 21.39775, 20.257, 19.425]
EB_COL10 = [280, 320, 300, 300, 290, 280, 300, 300, 310, 300, 300, 300, 290, 290, 280, 300, 330, 270, 270,
            260, 270, 280, 250, 270]

# summer haze, as a cloud fraction in the radiation formulas of the RE2020 generator
CLOUD = 0.2

# group: latitude, minimum and maximum temperature (C), humidity ratio (g/kg), wind (m/s)
GROUPS = {
    "Ea_interieur":   (50.0, 14.5, 29.0, 10.0, 1.0),
    "Ea_littoral":    (49.5, 15.5, 26.0, 10.5, 2.0),
    "Eb_interieur":   (47.5, 16.0, 31.5, 10.5, 1.0),
    "Ec_interieur_O": (44.2, 17.0, 33.0, 11.0, 1.0),
    "Ec_interieur_E": (45.7, 17.5, 33.5, 10.5, 1.0),
    "Ec_littoral":    (45.0, 17.5, 29.0, 12.0, 2.0),
    "Ed_interieur":   (44.0, 19.0, 35.0, 11.0, 1.0),
    "Ed_littoral_O":  (43.4, 21.0, 31.0, 13.0, 2.0),
    "Ed_littoral_E":  (43.6, 22.0, 30.5, 14.0, 2.0),
}


def the_day(group):
    lat, t_min, t_max, w, wind = GROUPS[group]
    eb_min, eb_max = min(EB_THETA), max(EB_THETA)
    phi = math.radians(lat)
    n = 197
    decl = math.radians(23.45 * math.sin(2 * math.pi * (284 + n) / 365.0))
    rows = []
    for h in range(24):
        theta = t_min + (t_max - t_min) * (EB_THETA[h] - eb_min) / (eb_max - eb_min)
        omega = math.radians(15.0 * (h + 0.5 - 12.0))
        sin_hs = math.sin(phi) * math.sin(decl) + math.cos(phi) * math.cos(decl) * math.cos(omega)
        hs = math.degrees(math.asin(sin_hs))
        az = math.degrees(math.atan2(math.sin(omega), math.cos(omega) * math.sin(phi) - math.tan(decl) * math.cos(phi)))
        idn = idi = 0.0
        if hs > 0.0:
            i0 = 1367.0 * (1 + 0.033 * math.cos(2 * math.pi * n / 365.0))
            air_mass = 1.0 / (sin_hs + 0.50572 * (hs + 6.07995) ** -1.6364)
            idn_clear = i0 * 0.7 ** (air_mass ** 0.678)
            idi_clear = max(0.0, (0.271 - 0.294 * idn_clear / i0) * i0 * sin_hs)
            idn = idn_clear * (1.0 - CLOUD) ** 1.5
            idi = idi_clear + 0.35 * CLOUD * (1.0 - 0.6 * CLOUD) * idn_clear * sin_hs
        rows.append(["%.2f" % theta, "%g" % w, "%d" % round(idn), "%d" % round(idi), "%.2f" % (theta - 12.727),
                     "%g" % wind, "20", "%.3f" % max(hs, 0.001), "%.3f" % az, "%d" % EB_COL10[h]])
    return rows


def write(name, lines):
    data = ("\n".join(lines) + "\n").encode("ascii")
    with open(os.path.join(HERE, name + ".txt.gz"), "wb") as raw:
        with gzip.GzipFile(filename="", mode="wb", fileobj=raw, mtime=0, compresslevel=9) as f:
            f.write(data)


if __name__ == "__main__":
    re2020.ZONES.update(STATIONS)
    for station in STATIONS:
        write(station, [" ".join(normal + [hot[0], hot[1], hot[4]])
                        for normal, hot in zip(re2020.zone_rows(station, False), re2020.zone_rows(station, True))])
    for group in GROUPS:
        day = [" ".join(row) for row in the_day(group)]
        write("THCE2012_" + group, day * 28)
