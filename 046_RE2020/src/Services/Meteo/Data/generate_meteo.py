#!/usr/bin/env python3
"""Writes the hourly weather files read by the COMETH_Matrice_Meteo_<zone>[_extreme] classes.

Synthetic, deterministic weather (not the regulation data): for each of the 8 RE2020 climate
zones, 8760 hours of a 365-day year from 1 January 00:00 UT, built from the station's latitude
and longitude, annual and daily temperature cycles, day-to-day weather (seeded), cloudiness,
humidity from relative humidity, sky temperature (Swinbank, raised by clouds), wind, cold water
temperature and sun geometry. The "_extreme" variant (Th-D) has a hotter summer with a two-week
heat wave.

One gzip text file per zone (<zone>.txt.gz), one line per hour, 12 columns separated by spaces;
columns 0 to 8 are columns 1 to 9 of the matrix COMETH_ClimatDuProjetCourant reads (column 0 of
the matrix, the hour, is the line number):
 1 outdoor temperature (C), 2 humidity ratio (g/kg dry air), 3 direct normal irradiance (W/m2),
 4 diffuse horizontal irradiance (W/m2), 5 sky temperature (C), 6 wind speed (m/s),
 7 cold water temperature (C), 8 sun height (deg), 9 sun azimuth (deg from south, east negative);
columns 9 to 11 are matrix columns 1, 2 and 5 of the "_extreme" variant (the rest is shared).

Run from this folder: python3 generate_meteo.py
"""
import gzip
import math
import random
import zlib

# name: latitude, longitude, annual mean (C), annual half-amplitude (C), daily amplitude (C),
#       mean wind (m/s), mean relative humidity (%), mean cloud fraction
ZONES = {
    "H1a_Trappes":    (48.77, 2.01, 11.0, 7.5, 8.5, 4.0, 80, 0.60),
    "H1b_Nancy":      (48.69, 6.22, 10.2, 9.0, 9.5, 3.5, 80, 0.62),
    "H1c_Macon":      (46.30, 4.80, 11.5, 9.0, 10.0, 3.0, 77, 0.55),
    "H2a_Rennes":     (48.07, -1.73, 12.0, 6.5, 8.5, 4.0, 82, 0.62),
    "H2b_Tours":      (47.44, 0.73, 12.0, 7.5, 9.5, 3.8, 79, 0.57),
    "H2c_Agen":       (44.17, 0.59, 13.3, 7.8, 11.0, 3.0, 76, 0.50),
    "H2d_Carpentras": (44.05, 5.05, 14.2, 8.5, 11.5, 4.5, 68, 0.40),
    "H3_Marignane":   (43.44, 5.22, 15.5, 8.0, 9.0, 5.5, 66, 0.35),
}


def saturation_pressure(theta):
    return 610.94 * math.exp(17.625 * theta / (theta + 243.04))


def ar1(rng, n, phi, sigma):
    values, v = [], 0.0
    for _ in range(n):
        v = phi * v + rng.gauss(0.0, sigma)
        values.append(v)
    return values


def zone_rows(name, extreme):
    """Matrix columns 1 to 9 of each hour."""
    lat, lon, t_mean, t_amp, d_amp, v_mean, rh_mean, c_mean = ZONES[name]
    rng = random.Random(zlib.crc32(name.encode()))
    t_anom = ar1(rng, 365, 0.7, 1.8)
    c_anom = ar1(rng, 365, 0.5, 0.22)
    v_anom = ar1(rng, 365, 0.5, 0.3)
    phi = math.radians(lat)
    rows = []
    for h in range(8760):
        d = h // 24
        season = -math.cos(2 * math.pi * (d - 20) / 365.0)
        cloud = c_mean + 0.15 * math.cos(2 * math.pi * (d - 15) / 365.0) + c_anom[d]
        t_day = t_mean + t_amp * season + t_anom[d]
        if extreme:
            t_day += 1.5 * max(0.0, -math.cos(2 * math.pi * (d - 20) / 365.0)) ** 2
            if 195 <= d < 210:
                t_day += 6.0 * math.sin(math.pi * (d - 194) / 16.0)
        cloud = min(1.0, max(0.0, cloud))

        # sun geometry at mid-hour, true solar time from UT and longitude
        n = d + 1
        decl = math.radians(23.45 * math.sin(2 * math.pi * (284 + n) / 365.0))
        b = 2 * math.pi * (n - 81) / 364.0
        eot = 9.87 * math.sin(2 * b) - 7.53 * math.cos(b) - 1.5 * math.sin(b)
        solar_time = (h % 24) + 0.5 + lon / 15.0 + eot / 60.0
        omega = math.radians(15.0 * (solar_time - 12.0))
        sin_hs = math.sin(phi) * math.sin(decl) + math.cos(phi) * math.cos(decl) * math.cos(omega)
        hs = math.degrees(math.asin(max(-1.0, min(1.0, sin_hs))))
        az = math.degrees(math.atan2(math.sin(omega),
                                     math.cos(omega) * math.sin(phi) - math.tan(decl) * math.cos(phi)))

        # clear sky (Meinel beam, Liu-Jordan diffuse), then clouds
        idn = idi = 0.0
        if hs > 0.0:
            i0 = 1367.0 * (1 + 0.033 * math.cos(2 * math.pi * n / 365.0))
            air_mass = 1.0 / (sin_hs + 0.50572 * (hs + 6.07995) ** -1.6364)
            idn_clear = i0 * 0.7 ** (air_mass ** 0.678)
            idi_clear = max(0.0, (0.271 - 0.294 * idn_clear / i0) * i0 * sin_hs)
            idn = idn_clear * (1.0 - cloud) ** 1.5
            idi = idi_clear + 0.35 * cloud * (1.0 - 0.6 * cloud) * idn_clear * sin_hs

        # daily cycle: minimum near sunrise, maximum mid-afternoon (solar time)
        shape = math.cos(2 * math.pi * (solar_time - 15.0) / 24.0)
        amp = d_amp * (1.0 - 0.6 * cloud)
        theta = t_day + 0.5 * amp * shape
        rh = min(100.0, max(30.0, rh_mean + 10.0 * (cloud - c_mean) - 15.0 * shape * (1.0 - 0.5 * cloud)))
        pv = rh / 100.0 * saturation_pressure(theta)
        w = 622.0 * pv / (101325.0 - pv)
        t_sky_clear = 0.0552 * (theta + 273.15) ** 1.5 - 273.15
        t_sky = t_sky_clear + 0.8 * cloud * (theta - t_sky_clear)
        wind = max(0.5, v_mean * (1.0 + v_anom[d]) * (1.0 + 0.2 * shape))
        t_water = t_mean - 0.8 * t_amp * math.cos(2 * math.pi * (d - 50) / 365.0)
        rows.append(["%.1f" % theta, "%.1f" % w, "%d" % round(idn), "%d" % round(idi), "%.1f" % t_sky,
                     "%.1f" % wind, "%.1f" % t_water, "%.1f" % hs, "%d" % round(az)])
    return rows


if __name__ == "__main__":
    for zone in ZONES:
        lines = [" ".join(normal + [hot[0], hot[1], hot[4]])
                 for normal, hot in zip(zone_rows(zone, False), zone_rows(zone, True))]
        data = ("\n".join(lines) + "\n").encode("ascii")
        with open(zone + ".txt.gz", "wb") as raw:
            with gzip.GzipFile(filename="", mode="wb", fileobj=raw, mtime=0, compresslevel=9) as f:
                f.write(data)
