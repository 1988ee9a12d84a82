-- puissanceMI.lua : extracteurs individuels (maison individuelle) et leur pression disponible.

VENTILATEURS_MI = {
	{ nom = "VMI Auto", code = "412001", qMin = 10, qMax = 300, pMax = 200, nMax = 3000, rendement = 0.18, pVeille = 1.5 },
	{ nom = "VMI Hygro", code = "412002", qMin = 10, qMax = 330, pMax = 220, nMax = 3100, rendement = 0.22, pVeille = 1.0 },
	{ nom = "VMI DF", code = "412003", qMin = 30, qMax = 350, pMax = 250, nMax = 3200, rendement = 0.20, pVeille = 2.0, doubleFlux = true },
}

function ventilateurMI(nom)
	for _, v in ipairs(VENTILATEURS_MI) do
		if v.nom == nom or v.code == nom then return v end
	end
	return nil
end

-- Pression disponible (Pa) de l'extracteur individuel au debit donne.
function getPressionMi(nomCaisson, debit)
	local v = ventilateurMI(nomCaisson)
	if v == nil then
		error("Extracteur individuel inconnu : " .. tostring(nomCaisson))
	end
	return pressionMaxi(v, debit)
end

-- Puissance conventionnelle (W) d'un extracteur individuel au debit moyen, sous 100 Pa.
function puissanceMIDebit(debit)
	return arrondi(puissanceAbsorbee(VENTILATEURS_MI[2], debit, 100), 1)
end
