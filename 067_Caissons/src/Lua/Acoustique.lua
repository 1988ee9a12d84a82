-- Acoustique.lua : donnees acoustiques des ventilateurs.

-- Bandes d'octave (Hz) et repartition du niveau global Lw par bande (dB, relative) pour une turbine a reaction.
OCTAVES = { 63, 125, 250, 500, 1000, 2000, 4000, 8000 }
SPECTRE_REACTION = { -6.0, -7.0, -8.0, -10.0, -13.0, -17.0, -22.0, -28.0 }
-- Puissance acoustique specifique (dB) d'une turbine a reaction.
KW_REACTION = 40.0
-- Attenuation du caisson pour le bruit rayonne (dB) et de l'isolation (dB).
ATTENUATION_RAYONNE = 15.0
ATTENUATION_ISOLATION = 6.0
