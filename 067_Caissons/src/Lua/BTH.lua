-- BTH.lua : Aquacosy, chauffe-eau thermodynamique sur air extrait (ballons 100 L et 200 L).

-- Par ballon : debit d'air extrait minimal (m3/h), coefficients de perte de charge (Pa = k.Q^2),
-- droites de COP, Ua (W/K) et Pabs (kW) en fonction du debit moyen extrait, coupees a 57 m3/h.
AQUACOSY = {
	["100L"] = { debitMini = 25, k = 0.0120, puissance = 0.70, piecesMin = 1, piecesMax = 3,
	             cop = { { 0.0341, 1.527 }, { 0.0037, 3.262 } }, ua = { { 0.0100, 1.468 }, { -0.0001, 2.096 } }, pabs = { { -0.0005, 0.186 }, { 0.0001, 0.154 } } },
	["200L"] = { debitMini = 35, k = 0.0090, puissance = 1.20, piecesMin = 3, piecesMax = 7,
	             cop = { { 0.0300, 1.700 }, { 0.0040, 3.180 } }, ua = { { 0.0100, 1.868 }, { -0.0001, 2.496 } }, pabs = { { -0.0005, 0.206 }, { 0.0001, 0.174 } } },
}

local function nomBallon(aqua)
	local s = string.upper(tostring(aqua or ""))
	if s == "100L" or s == "L100" then return "100L" end
	if s == "200L" or s == "L200" or s == "185L" or s == "L185" then return "200L" end
	return nil
end

local function droite(d, q)
	if q < 57 then return d[1][1] * q + d[1][2] end
	return d[2][1] * q + d[2][2]
end

function performanceAquacosy(typeVentilation, aqua, qvRepMoyen, config, a1, a2, a3, a4, a5, isMi)
	local nom = nomBallon(aqua)
	if nom == nil then
		error("Ballon Aquacosy inconnu : " .. tostring(aqua))
	end
	local b = AQUACOSY[nom]
	local q = tonumber(qvRepMoyen) or 0
	return { aqua = nom, puissance = b.puissance, cop = arrondi(droite(b.cop, q), 3), ua = arrondi(droite(b.ua, q), 3), pabs = arrondi(droite(b.pabs, q), 4) }
end

function pdcAquacosy(aqua, debit)
	local nom = nomBallon(aqua)
	if nom == nil then return 0.0 end
	return AQUACOSY[nom].k * debit * debit
end

-- Ballons possibles pour un logement : taille adaptee au nombre de pieces et debit extrait suffisant.
function infoAquacosy(typeVentilation, produit, logement, nbSdb, nbWc, nbSalleEau, nbSdbWc, config, bMaisonIndividuelle, cdepCaisson)
	local info = getInfo(typeVentilation, produit, logement, nbSdb, nbWc, nbSalleEau, nbSdbWc, config, true, bMaisonIndividuelle)
	if info == nil then return {} end
	local n = nbPieces(logement)
	local l = {}
	for _, nom in ipairs({ "100L", "200L" }) do
		local b = AQUACOSY[nom]
		if n >= b.piecesMin and n <= b.piecesMax and info.QvRep >= b.debitMini then
			local p = performanceAquacosy(typeVentilation, nom, info.QvRep)
			p.debit = info.QvRep
			p.smea = info.smea
			p.smeaMI = info.smeaMI
			table.insert(l, p)
		end
	end
	return l
end
