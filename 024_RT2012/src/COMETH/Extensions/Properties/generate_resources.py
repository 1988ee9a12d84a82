#!/usr/bin/env python3
"""Writes Resources.resx beside this script: the conventional occupancy scenarios scenario_* of
COMETH.Extensions.Properties.Resources, which COMETH.Extensions.Outils.CommonFunctions.GetScenario
parses and the RT2012 engine reads in Prepro_Scenario_RT.From_Xml (nom, occupation, mobilite,
consigne_ch/fr, Autorisation_ch/fr, eclairage, ventilation, ecs, local_collection).

The scenarios are those of the RE2020 engine, built by the same profiles:
046_RE2020/src/Scenarios/generate_resources.py (plain working scenarios, not the regulation tables).
Only the names that Resources.Designer.cs declares are written.

Run from this folder: python3 generate_resources.py
"""
import os
import re
import sys
from xml.sax.saxutils import escape

HERE = os.path.dirname(os.path.abspath(__file__))
sys.path.insert(0, os.path.join(HERE, "..", "..", "..", "..", "..", "046_RE2020", "src", "Scenarios"))
import generate_resources as re2020  # noqa: E402

if __name__ == "__main__":
    with open(os.path.join(HERE, "Resources.Designer.cs"), encoding="utf-8") as f:
        names = sorted(set(re.findall(r"internal static string scenario_(\w+)", f.read())))
    parts = [re2020.HEADER]
    for key in names:
        parts.append('  <data name="scenario_%s" xml:space="preserve">\n    <value>%s</value>\n  </data>\n'
                     % (key, escape(re2020.scenario(key))))
    parts.append("</root>\n")
    with open(os.path.join(HERE, "Resources.resx"), "w", encoding="utf-8", newline="\n") as f:
        f.write("".join(parts))
