-- Ventilateurs2.lua : catalogue des centrales double flux (extraction et insufflation, echangeur).
-- Memes champs que Ventilateurs.lua ; rendementEchangeur : efficacite nominale de l'echangeur.

CAISSONS_DF = {
	{ nom = "CDF 1000", code = "549101", codeIsole = "549101", qMin = 290, qMax = 950, pMax = 420, nMax = 3200, rendement = 0.30, pVeille = 6,
	  nbPales = 7, diam = 250, diamRejet = 250, nbAspirations = 1, alimentation = "Mono", A = 758, B = 533, C = 1400, Poids = 95,
	  moteur = "EC250", rendementEchangeur = 0.85, doubleFlux = true, segments = { "12", "22", "32" } },
	{ nom = "CDF 2000", code = "549102", codeIsole = "549102", qMin = 400, qMax = 2100, pMax = 480, nMax = 2900, rendement = 0.35, pVeille = 8,
	  nbPales = 7, diam = 315, diamRejet = 315, nbAspirations = 1, alimentation = "Mono", A = 758, B = 533, C = 1800, Poids = 150,
	  moteur = "EC400", rendementEchangeur = 0.83, doubleFlux = true, segments = { "12", "22", "32" } },
	{ nom = "CDF 3700", code = "549103", codeIsole = "549103", qMin = 600, qMax = 3750, pMax = 520, nMax = 2600, rendement = 0.40, pVeille = 10,
	  nbPales = 9, diam = 400, diamRejet = 400, nbAspirations = 1, alimentation = "Tri", A = 758, B = 1200, C = 2000, Poids = 230,
	  moteur = "EC750", rendementEchangeur = 0.82, doubleFlux = true, segments = { "12", "22", "32" } },
}

-- Tous les caissons, simple puis double flux.
function tousLesCaissons()
	local l = {}
	for _, v in ipairs(CAISSONS) do table.insert(l, v) end
	for _, v in ipairs(CAISSONS_DF) do table.insert(l, v) end
	return l
end
