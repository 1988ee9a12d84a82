#!/usr/bin/env python3
"""Writes ../Resources.resx: the salt of Cryptographie/HashRT and the conventional occupancy
scenarios scenario_* that Core/Outils/CommonFunctions.GetScenario parses (read by
Services/PreProcessing/Prepro_Scenario_RT.ReadOpenScenarioFromXml).

Plain working scenarios (not the regulation tables), built from a few profiles: occupied hours per
day of the week, holiday weeks, occupants per m2, gains of occupants and equipment, hot-water
volume per week and unit, heating and cooling setpoints.

Tables as Outils_Data.ConvertStringToFloat2DArray reads them: rows separated by ';', values by
spaces. "_jour" tables are 7 days (Monday first) x 24 legal hours; "_mois" tables are 12 months x
5 weeks of the month. Heating/cooling indicators: 1 occupied (setpoint "normal"), 0 unoccupied for
less than 48 h ("moins_48"), -1 longer vacancy ("plus_48"). The hot-water hourly key of a week
sums to 1.

Run from this folder: python3 generate_resources.py
"""
from xml.sax.saxutils import escape

SALT = "5f0c7e2a9b3d4816a7e1c2d3b4f5a6978c9d0e1f2a3b4c5d6e7f8091a2b3c4d5"

WEEKDAYS, ALL_DAYS, MON_SAT = range(5), range(7), range(6)


def hours(*spans):
    return [h for a, b in spans for h in range(a, b)]


# name: (label, days, hours, holiday weeks (month, week), occupants/m2, W per occupant,
#        kg/h water per occupant, equipment W/m2, hot water L/week/unit, (ch normal, ch <48h), (fr normal, fr <48h))
SUMMER = [(7, 3), (7, 4), (8, 1), (8, 2), (8, 3)]
SCHOOL = [(2, 3), (4, 2), (7, 1), (7, 2), (7, 3), (7, 4), (8, 1), (8, 2), (8, 3), (8, 4), (10, 4), (12, 4)]
RES = (ALL_DAYS, hours((0, 24)))
DAY = hours((8, 18))
PROFILES = {
    "maison_individuelle": ("Maison individuelle", None, None, [(8, 1)], 0.0, 90, 0.055, 5.7, 392, (19, 16), (28, 30)),
    "logements_collectifs": ("Logements collectifs", None, None, [(8, 1)], 0.0, 90, 0.055, 5.7, 392, (19, 16), (28, 30)),
    "Immeuble_de_bureaux": ("Bureaux", WEEKDAYS, DAY, [(8, 2)], 0.1, 90, 0.055, 12, 35, (19, 16), (26, 30)),
    "Enseignement_Primaire": ("Enseignement primaire", WEEKDAYS, hours((8, 17)), SCHOOL, 0.4, 70, 0.045, 3, 14, (19, 16), (26, 30)),
    "Enseignement_Secondaire_partie_jour": ("Enseignement secondaire partie jour", WEEKDAYS, hours((8, 18)), SCHOOL, 0.3, 80, 0.05, 3, 14, (19, 16), (26, 30)),
    "Enseignement_Secondaire_partie_nuit": ("Enseignement secondaire partie nuit", ALL_DAYS, hours((0, 8), (18, 24)), SCHOOL, 0.1, 80, 0.05, 4, 280, (19, 16), (28, 30)),
    "Enseignement_Universite": ("Enseignement universitaire", WEEKDAYS, hours((8, 20)), SUMMER, 0.2, 80, 0.05, 5, 14, (19, 16), (26, 30)),
    "Universite_Atypique": ("Universite enseignement atypique", MON_SAT, hours((8, 20)), SUMMER, 0.2, 80, 0.05, 5, 14, (19, 16), (26, 30)),
    "Mediatheque": ("Mediatheque", MON_SAT, hours((10, 19)), [(8, 1)], 0.1, 80, 0.05, 6, 7, (19, 16), (26, 30)),
    "Musee": ("Musee", MON_SAT, hours((10, 18)), [], 0.1, 80, 0.05, 6, 7, (19, 16), (26, 30)),
    "Hotel_0et_1et_2et_nuit": ("Hotel 0 1 2 etoiles partie nuit", ALL_DAYS, hours((0, 9), (18, 24)), [], 0.05, 80, 0.055, 3, 392, (21, 18), (26, 30)),
    "Hotel_3et_4et_5et_nuit": ("Hotel 3 4 5 etoiles partie nuit", ALL_DAYS, hours((0, 9), (18, 24)), [], 0.04, 80, 0.055, 4, 560, (21, 18), (26, 30)),
    "Hotel_1et_partie_nuit": ("Hotel 1 etoile partie nuit", ALL_DAYS, hours((0, 9), (18, 24)), [], 0.05, 80, 0.055, 3, 392, (21, 18), (26, 30)),
    "Hotel_2et_partie_nuit": ("Hotel 2 etoiles partie nuit", ALL_DAYS, hours((0, 9), (18, 24)), [], 0.05, 80, 0.055, 3, 392, (21, 18), (26, 30)),
    "Hotel_3et_partie_nuit": ("Hotel 3 etoiles partie nuit", ALL_DAYS, hours((0, 9), (18, 24)), [], 0.04, 80, 0.055, 4, 560, (21, 18), (26, 30)),
    "Hotel_4et_partie_nuit": ("Hotel 4 etoiles partie nuit", ALL_DAYS, hours((0, 9), (18, 24)), [], 0.04, 80, 0.055, 4, 560, (21, 18), (26, 30)),
    "Hotel_0et_1et_2et_jour": ("Hotel 0 1 2 etoiles partie jour", ALL_DAYS, hours((7, 22)), [], 0.1, 90, 0.055, 5, 35, (19, 16), (26, 30)),
    "Hotel_3et_4et_5et_jour": ("Hotel 3 4 5 etoiles partie jour", ALL_DAYS, hours((7, 23)), [], 0.1, 90, 0.055, 6, 35, (19, 16), (26, 30)),
    "Hotel_1et_2et_partie_jour": ("Hotel 1 2 etoiles partie jour", ALL_DAYS, hours((7, 22)), [], 0.1, 90, 0.055, 5, 35, (19, 16), (26, 30)),
    "Hotel_3et_4et_partie_jour": ("Hotel 3 4 etoiles partie jour", ALL_DAYS, hours((7, 23)), [], 0.1, 90, 0.055, 6, 35, (19, 16), (26, 30)),
    "Creche_Garderie": ("Creche garderie", WEEKDAYS, hours((7, 19)), [(8, 1), (8, 2), (12, 4)], 0.25, 60, 0.04, 4, 70, (21, 18), (26, 30)),
    "Restauration_en_continue__18h_par_j_7j_sur_7_": ("Restauration en continu", ALL_DAYS, hours((6, 24)), [], 0.3, 100, 0.08, 30, 70, (19, 16), (26, 30)),
    "Restaurant_1repas_par_jour_5j_sur_7": ("Restaurant 1 repas par jour 5j sur 7", WEEKDAYS, hours((11, 15)), [(8, 2)], 0.5, 100, 0.08, 30, 35, (19, 16), (26, 30)),
    "Restaurant_2repas_par_jour_7j_sur_7": ("Restaurant 2 repas par jour 7j sur 7", ALL_DAYS, hours((11, 15), (19, 23)), [], 0.5, 100, 0.08, 30, 70, (19, 16), (26, 30)),
    "Restaurant_2repas_par_jour_6j_sur_7": ("Restaurant 2 repas par jour 6j sur 7", MON_SAT, hours((11, 15), (19, 23)), [], 0.5, 100, 0.08, 30, 60, (19, 16), (26, 30)),
    "Restaurant_scolaire_1repas_par_jour_5j7": ("Restaurant scolaire 1 repas par jour", WEEKDAYS, hours((11, 14)), SCHOOL, 0.6, 80, 0.06, 20, 25, (19, 16), (26, 30)),
    "Restaurant_scolaire_3_repas_par_jour_5j_sur_7": ("Restaurant scolaire 3 repas par jour", WEEKDAYS, hours((7, 9), (11, 14), (18, 21)), SCHOOL, 0.6, 80, 0.06, 20, 70, (19, 16), (26, 30)),
    "Centre_commercial_Magasin_ZI": ("Commerce", MON_SAT, hours((9, 20)), [], 0.15, 100, 0.06, 15, 7, (19, 16), (26, 30)),
    "Vestiaires": ("Vestiaires", ALL_DAYS, hours((8, 22)), [], 0.3, 100, 0.1, 2, 140, (19, 16), (28, 30)),
    "EHPAD": ("Etablissement sanitaire avec hebergement", ALL_DAYS, hours((0, 24)), [], 0.04, 80, 0.055, 5, 392, (21, 18), (26, 30)),
    "Etablissement_sanitaire_avec_hebergement": ("Etablissement sanitaire avec hebergement", ALL_DAYS, hours((0, 24)), [], 0.04, 80, 0.055, 5, 392, (21, 18), (26, 30)),
    "Hopital_partie_nuit": ("Etablissement de sante partie nuit", ALL_DAYS, hours((0, 24)), [], 0.04, 80, 0.055, 6, 392, (21, 18), (26, 30)),
    "Hopital_partie_jour": ("Etablissement de sante partie jour", WEEKDAYS, hours((7, 20)), [], 0.1, 90, 0.055, 10, 35, (21, 18), (26, 30)),
    "Hebergement_occupation_continue__Foyer_JT_": ("Foyer de jeunes travailleurs", ALL_DAYS, hours((0, 9), (18, 24)), [], 0.04, 80, 0.055, 5, 392, (19, 16), (28, 30)),
    "Hebergement_residence_etudiante__Cite_U_": ("Residence etudiante", ALL_DAYS, hours((0, 9), (18, 24)), SUMMER, 0.05, 80, 0.055, 5, 392, (19, 16), (28, 30)),
    "Transport_Aerogare": ("Aerogare", ALL_DAYS, hours((5, 24)), [], 0.1, 100, 0.06, 10, 14, (19, 16), (26, 30)),
    "Transport_Gare": ("Gare", ALL_DAYS, hours((5, 24)), [], 0.1, 100, 0.06, 8, 14, (19, 16), (26, 30)),
    "Industrie_3_8h_7j_7": ("Industrie 3x8h", ALL_DAYS, hours((0, 24)), [(8, 2)], 0.02, 120, 0.08, 20, 70, (19, 16), (28, 30)),
    "Industrie": ("Industrie 8h a 18h", WEEKDAYS, DAY, [(8, 1), (8, 2)], 0.02, 120, 0.08, 20, 70, (19, 16), (28, 30)),
    "Entrepot_de_stockage": ("Entrepot de stockage", WEEKDAYS, DAY, [(8, 2)], 0.01, 120, 0.08, 2, 35, (12, 7), (30, 30)),
    "Gymnase": ("Gymnase", ALL_DAYS, hours((8, 22)), [(8, 1), (8, 2)], 0.1, 150, 0.15, 2, 140, (16, 12), (28, 30)),
    "Gymnase_municipal_scolaire": ("Etablissement sportif municipal ou scolaire", ALL_DAYS, hours((8, 22)), [(8, 1), (8, 2)], 0.1, 150, 0.15, 2, 140, (16, 12), (28, 30)),
    "Gymnase_salle_de_sport_prive": ("Etablissement sportif prive", ALL_DAYS, hours((7, 23)), [], 0.1, 150, 0.15, 3, 140, (18, 14), (26, 30)),
    "Etablissement_sportif": ("Etablissement sportif", ALL_DAYS, hours((7, 23)), [], 0.1, 150, 0.15, 3, 140, (18, 14), (26, 30)),
    "Etablissement_sportif_municipal": ("Etablissement sportif municipal", ALL_DAYS, hours((8, 22)), [(8, 1), (8, 2)], 0.1, 150, 0.15, 2, 140, (16, 12), (28, 30)),
    "Salle_de_spectacle": ("Salle de spectacle", ALL_DAYS, hours((14, 24)), [(8, 1), (8, 2)], 0.5, 100, 0.06, 8, 7, (19, 16), (26, 30)),
    "Tribunal": ("Tribunal", WEEKDAYS, DAY, [(8, 2)], 0.1, 90, 0.055, 8, 35, (19, 16), (26, 30)),
}


def table(rows):
    return ";".join(" ".join(("%g" % v) for v in row) for row in rows)


def day_table(occupied_days, occupied_hours, on=1.0, off=0.0):
    return [[on if (d in occupied_days and h in occupied_hours) else off for h in range(24)] for d in range(7)]


def month_table(holidays, on=1.0, off=0.0):
    return [[off if (m + 1, w + 1) in holidays else on for w in range(5)] for m in range(12)]


def scenario(key):
    label, days, occ_hours, holidays, density, w_occ, kg_occ, w_equip, ecs_a, ch, fr = PROFILES[key]
    residential = days is None
    if residential:
        # at home in the evening, at night and at the week-end
        days, occ_hours = ALL_DAYS, hours((0, 10), (18, 24))
        occ = [[1.0 if (d >= 5 or h < 10 or h >= 18) else 0.0 for h in range(24)] for d in range(7)]
        vent = day_table(ALL_DAYS, hours((0, 24)))
    else:
        occ = day_table(days, occ_hours)
        vent = occ
    months = month_table(holidays)
    allowed = month_table(holidays, 1.0, -1.0)
    weights = [[row[h] * (2.0 if h in (7, 8, 19, 20, 21) else 1.0) for h in range(24)] for row in occ]
    total = sum(map(sum, weights))
    ecs_day = [[round(v / total, 6) for v in row] for row in weights]
    # occupants' share of the local and residual equipment gains when unoccupied
    equip_day = [[1.0 if v else 0.1 for v in row] for row in occ]
    local_name = "logement" if residential else label
    return (
        "<scenario>"
        "<nom>%s</nom>" % escape(label) +
        "<occupation><occupation_jour>%s</occupation_jour><occupation_mois>%s</occupation_mois></occupation>" % (table(occ), table(months)) +
        "<mobilite><mobilite_jour>%s</mobilite_jour><mobilite_mois>%s</mobilite_mois></mobilite>" % (table(occ), table(months)) +
        "<consigne_ch><normal>%g</normal><moins_48>%g</moins_48><plus_48>7</plus_48></consigne_ch>" % ch +
        "<consigne_fr><normal>%g</normal><moins_48>%g</moins_48><plus_48>30</plus_48></consigne_fr>" % fr +
        "<Autorisation_ch><Autorisation_jour>%s</Autorisation_jour><Autorisation_mois>%s</Autorisation_mois></Autorisation_ch>" % (table(occ), table(allowed)) +
        "<Autorisation_fr><Autorisation_jour>%s</Autorisation_jour><Autorisation_mois>%s</Autorisation_mois></Autorisation_fr>" % (table(occ), table(allowed)) +
        "<eclairage><eclairage_jour>%s</eclairage_jour><eclairage_mois>%s</eclairage_mois></eclairage>" % (table(occ), table(months)) +
        "<ventilation><ventilation_jour>%s</ventilation_jour><ventilation_mois>%s</ventilation_mois></ventilation>" % (table(vent), table(months)) +
        "<ecs><ECS_Nocc>1</ECS_Nocc><ECS_L_Semaine_Unite>%g</ECS_L_Semaine_Unite>" % ecs_a +
        "<ECS_cle_repartition_jour>%s</ECS_cle_repartition_jour><ECS_cle_repartition_mois>%s</ECS_cle_repartition_mois></ecs>" % (table(ecs_day), table(months)) +
        "<local_collection><Local>"
        "<nom>%s</nom><Rat_l>1</Rat_l><Noccnom>%g</Noccnom><W_Nadeq>%g</W_Nadeq><kg_h_nadeq>%g</kg_h_nadeq>" % (escape(local_name), density, w_occ, kg_occ) +
        "<occupation><occupation_jour>%s</occupation_jour><occupation_mois>%s</occupation_mois></occupation>" % (table(day_table(ALL_DAYS, hours((0, 24)))), table(month_table([]))) +
        "<Apport_Autre_W><W_Apport_autre>%g</W_Apport_autre><Apport_autre_W_jour>%s</Apport_autre_W_jour><Apport_autre_W_mois>%s</Apport_autre_W_mois></Apport_Autre_W>" % (w_equip, table(equip_day), table(month_table([]))) +
        "<Apport_Autre_H><H_Apport_autre>0</H_Apport_autre><Apport_autre_H_jour>%s</Apport_autre_H_jour><Apport_autre_H_mois>%s</Apport_autre_H_mois></Apport_Autre_H>" % (table(occ), table(months)) +
        "</Local></local_collection>"
        "</scenario>")


HEADER = """<?xml version="1.0" encoding="utf-8"?>
<root>
  <resheader name="resmimetype">
    <value>text/microsoft-resx</value>
  </resheader>
  <resheader name="version">
    <value>2.0</value>
  </resheader>
  <resheader name="reader">
    <value>System.Resources.ResXResourceReader, System.Windows.Forms, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089</value>
  </resheader>
  <resheader name="writer">
    <value>System.Resources.ResXResourceWriter, System.Windows.Forms, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089</value>
  </resheader>
"""

if __name__ == "__main__":
    parts = [HEADER, '  <data name="salt" xml:space="preserve">\n    <value>%s</value>\n  </data>\n' % SALT]
    for key in sorted(PROFILES):
        parts.append('  <data name="scenario_%s" xml:space="preserve">\n    <value>%s</value>\n  </data>\n'
                     % (key, escape(scenario(key))))
    parts.append("</root>\n")
    with open("../Resources.resx", "w", encoding="utf-8", newline="\n") as f:
        f.write("".join(parts))
