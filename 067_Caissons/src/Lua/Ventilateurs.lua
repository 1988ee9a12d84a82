-- Ventilateurs.lua : catalogue des caissons d'extraction collectifs (simple flux).
-- qMin/qMax (m3/h), pMax (Pa a debit nul, vitesse maxi), nMax (tr/min), rendement global au meilleur point,
-- pVeille (W), segments : domaine + flux ("11" logements extraction, "13" avec Aquacosy, "21"/"31" tertiaire).

CAISSONS = {
	{ nom = "CEC 600", code = "512101", codeIsole = "512111", qMin = 50, qMax = 900, pMax = 380, nMax = 2700, rendement = 0.32, pVeille = 2,
	  nbPales = 7, diam = 200, diamRejet = 200, nbAspirations = 1, alimentation = "Mono", A = 420, B = 420, C = 380, Poids = 14,
	  moteur = "EC160", segments = { "11", "13", "21", "31" } },
	{ nom = "CEC 1200", code = "512102", codeIsole = "512112", qMin = 200, qMax = 1700, pMax = 450, nMax = 2500, rendement = 0.36, pVeille = 3,
	  nbPales = 7, diam = 250, diamRejet = 250, nbAspirations = 1, alimentation = "Mono", A = 500, B = 500, C = 450, Poids = 21,
	  moteur = "EC250", segments = { "11", "13", "21", "31" } },
	{ nom = "CEC 2500", code = "512103", codeIsole = "512113", qMin = 400, qMax = 3200, pMax = 520, nMax = 2300, rendement = 0.42, pVeille = 4,
	  nbPales = 9, diam = 315, diamRejet = 315, nbAspirations = 2, alimentation = "Mono", A = 600, B = 600, C = 520, Poids = 33,
	  moteur = "EC400", segments = { "11", "13", "21", "31" } },
	{ nom = "CEC 4000", code = "512021", codeIsole = "512654", qMin = 800, qMax = 5200, pMax = 600, nMax = 2000, rendement = 0.46, pVeille = 5,
	  nbPales = 9, diam = 355, diamRejet = 400, nbAspirations = 2, alimentation = "Tri", A = 750, B = 750, C = 650, Poids = 52,
	  moteur = "EC750", segments = { "11", "21", "31" } },
	{ nom = "CEC 6000", code = "512022", codeIsole = "512655", qMin = 1200, qMax = 7800, pMax = 650, nMax = 1800, rendement = 0.50, pVeille = 6,
	  nbPales = 11, diam = 450, diamRejet = 450, nbAspirations = 2, alimentation = "Tri", A = 900, B = 900, C = 750, Poids = 78,
	  moteur = "EC1500", segments = { "11", "21", "31" } },
}
