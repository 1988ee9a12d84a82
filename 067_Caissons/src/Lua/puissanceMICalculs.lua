-- puissanceMICalculs.lua : puissance absorbee d'un ventilateur designe par son code, a un point de fonctionnement.

function getPuissanceVentilateurParCode(codeProduit, debit, pression, bSoufflage)
	local v = ventilateurMI(codeProduit)
	if v == nil then
		for _, c in ipairs(tousLesCaissons()) do
			if c.code == codeProduit or c.codeIsole == codeProduit then v = c end
		end
	end
	if v == nil or debit == nil or debit <= 0 then return 0.0 end
	local p = puissanceAbsorbee(v, debit, pression or 0)
	-- Cote soufflage d'un double flux, le filtre F7 ajoute 50 Pa.
	if vrai(bSoufflage) and v.doubleFlux then
		p = puissanceAbsorbee(v, debit, (pression or 0) + 50)
	end
	return arrondi(p, 1) + 0.0
end
