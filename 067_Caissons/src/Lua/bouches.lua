-- bouches.lua : bouches d'extraction par piece, entrees d'air / bouches de soufflage par logement, debits d'un logement.
-- Pieces : 0 cuisine, 1 salle de bains, 2 WC, 3 salle d'eau, 4 salle de bains avec WC.
-- Un logement se donne par "T3" ou par son code "<T><nbSdbWc><nbSdb><nbWc>" (ex. "3011").

-- Composition d'un logement a partir de son code.
function compositionLogement(config)
	local s = tostring(config or "")
	local n = nbPieces(s)
	if n == nil then return nil end
	local c = { pieces = n, nbSdbWc = 0, nbSdb = 1, nbWc = 1 }
	local chiffres = string.match(s, "^[Tt]?(%d+)$")
	if chiffres ~= nil and string.len(chiffres) >= 4 then
		c.nbSdbWc = tonumber(string.sub(chiffres, 2, 2))
		c.nbSdb = tonumber(string.sub(chiffres, 3, 3))
		c.nbWc = tonumber(string.sub(chiffres, 4, 4))
	end
	-- Au plus trois salles de bains et trois WC.
	if c.nbSdb + c.nbSdbWc > 3 or c.nbWc > 3 then return nil end
	return c
end

-- Mode de calcul des bouches : le double flux est toujours a debits fixes ; APS2008 suit les regles hygro B.
local function mode(typeFlux, typeVentilation)
	if tonumber(typeFlux) ~= nil and tonumber(typeFlux) ~= 1 then return "Auto" end
	local t = typeVentilationNormalise(typeVentilation)
	if t == "APS2008" then return "HygroB" end
	return t
end

-- Bouche : { nom, type, debitMin, debitTemp, debit60, debitMax }.
local function bouche(nom, type, mini, temp, d60, maxi)
	return { nom, type, mini + 0.0, temp + 0.0, d60 + 0.0, maxi + 0.0 }
end

function getBouche(typeFlux, typeVentilation, configLogement, typePiece, bDetail, bIsMi, bSecondeBouche)
	local c = compositionLogement(configLogement)
	if c == nil then return nil end
	local d = DEBITS_AUTO[c.pieces]
	local m = mode(typeFlux, typeVentilation)
	local piece = tonumber(typePiece) or 0
	local seconde = vrai(bSecondeBouche)
	-- Hygro A : bouches de pieces humides autoreglables, seule la cuisine est hygroreglable.
	local hygroHumide = (m == "HygroB")
	if piece == 0 then
		if m == "Auto" then
			return bouche(string.format("BAC %d/%d", d.cuisineBase, d.cuisinePointe), "T", d.cuisineBase, d.cuisinePointe, d.cuisineBase, d.cuisinePointe)
		end
		local mini = 10
		if m == "HygroA" then mini = 15 end
		return bouche(string.format("BHC %d/%d-%d", mini, d.cuisineBase, d.cuisinePointe), "HT", mini, d.cuisinePointe, d.cuisineBase, d.cuisinePointe)
	elseif piece == 1 or piece == 3 then
		local q = d.sdb
		if seconde or piece == 3 then q = 15 end
		if not hygroHumide then
			return bouche(string.format("BAB %d", q), "Non", q, q, q, q)
		end
		local q60 = 40
		if seconde or piece == 3 then q60 = 30 end
		return bouche(string.format("BHB 5-%d", q60), "H", 5, q60, q60, q60 + 5)
	elseif piece == 2 then
		if not hygroHumide then
			return bouche(string.format("BAW %d", d.wc), "Non", d.wc, d.wc, d.wc, d.wc)
		end
		return bouche("BHW 5/30", "T", 5, 30, 5, 30)
	elseif piece == 4 then
		local q = d.sdb + d.wc
		if not hygroHumide then
			return bouche(string.format("BAB %d", q), "Non", q, q, q, q)
		end
		return bouche("BHBW 5-40/45", "HT", 5, 45, 40, 45)
	end
	return nil
end

-- Coefficients de depassement des debits par classe d'exposition (1, 2, 3a, 3b) selon le type de ventilation.
local CDEP = {
	Auto   = { 1.00, 1.00, 1.00, 1.00 },
	HygroA = { 0.95, 0.93, 0.90, 0.88 },
	HygroB = { 0.90, 0.87, 0.85, 0.82 },
}

-- Debits d'un logement (m3/h) : somme des bouches de chaque piece.
function debitsLogement(typeFlux, typeVentilation, c, nbSalleEau, bIsMi)
	local config = string.format("%d%d%d%d", c.pieces, c.nbSdbWc, c.nbSdb, c.nbWc)
	local r = { base = 0, pointe = 0, mini = 0, maxi = 0, d60 = 0 }
	local function ajoute(piece, nb)
		for i = 1, nb do
			local b = getBouche(typeFlux, typeVentilation, config, piece, true, bIsMi, i > 1)
			r.mini = r.mini + b[3]
			r.d60 = r.d60 + b[5]
			r.maxi = r.maxi + math.max(b[4], b[6])
			if b[2] == "T" then
				r.base = r.base + b[3]
				r.pointe = r.pointe + b[4]
			elseif b[2] == "HT" then
				r.base = r.base + b[5]
				r.pointe = r.pointe + b[4]
			elseif b[2] == "H" then
				r.base = r.base + b[5]
				r.pointe = r.pointe + b[5]
			else
				r.base = r.base + b[6]
				r.pointe = r.pointe + b[6]
			end
		end
	end
	ajoute(0, 1)
	ajoute(4, c.nbSdbWc)
	ajoute(1, c.nbSdb)
	ajoute(2, c.nbWc)
	ajoute(3, nbSalleEau or 0)
	-- Le debit de base ne descend pas sous le minimum reglementaire du logement en autoreglable.
	if mode(typeFlux, typeVentilation) == "Auto" then
		r.base = math.max(r.base, DEBITS_AUTO[c.pieces].total)
	end
	return r
end

-- Debit moyen conventionnel : 22 h au debit de base et 2 h au debit de pointe, reduit par la modulation hygro.
local function qvRep(m, r)
	local k = 1.0
	if m == "HygroA" then k = 0.85 elseif m == "HygroB" then k = 0.75 end
	return k * (22 * r.base + 2 * r.pointe) / 24
end

function getBoucheInsufflation(typeFlux, typeVentilation, configLogement, isMi, bDetail)
	local c = compositionLogement(configLogement)
	if c == nil then return nil end
	local m = mode(typeFlux, typeVentilation)
	local r = debitsLogement(typeFlux, typeVentilation, c, 0, isMi)
	local chambres = c.pieces - 1
	local sejour, chambre, moduleSejour, moduleChambre
	if tonumber(typeFlux) ~= nil and tonumber(typeFlux) ~= 1 then
		-- Double flux : bouches de soufflage, le debit souffle est reparti sur les pieces principales, pas d'entree d'air.
		local q = r.base / c.pieces
		sejour = string.format("BS %d", arrondi(q * 1.5))
		chambre = string.format("BS %d", arrondi(q))
		moduleSejour, moduleChambre = 0, 0
	elseif m == "Auto" then
		moduleSejour, moduleChambre = 45, 30
		if c.pieces == 1 then moduleSejour = 30 end
		sejour, chambre = string.format("EA %d", moduleSejour), string.format("EA %d", moduleChambre)
	elseif m == "HygroA" then
		moduleSejour, moduleChambre = 45, 30
		sejour, chambre = "EHA 6-45", "EHA 6-30"
	else
		moduleSejour, moduleChambre = 35, 25
		sejour, chambre = "EHB 5-35", "EHB 5-25"
	end
	local nbSejour = 1
	if c.pieces >= 4 then nbSejour = 2 end
	local smea = moduleSejour * nbSejour + moduleChambre * math.min(chambres, 6)
	local res = { tostring(configLogement), sejour, "", "", "", "", "", "", "" }
	if nbSejour == 2 then res[3] = sejour end
	for i = 1, math.min(chambres, 6) do
		res[3 + i] = chambre
	end
	local cd = CDEP[m]
	res[10] = r.pointe + 0.0
	res[11] = r.mini + 0.0
	res[12] = smea + 0.0
	res[13] = qvRep(m, r)
	res[14] = cd[1]
	res[15] = cd[2]
	res[16] = cd[3]
	res[17] = cd[4]
	return res
end

function getInfo(typeVentilation, produit, logement, nbSdb, nbWc, nbSalleEau, nbSdbWc, configLogement, bDetail, bMaisonIndividuelle)
	local n = nbPieces(logement)
	if n == nil then return nil end
	local c = { pieces = n, nbSdbWc = nbSdbWc or 0, nbSdb = nbSdb or 0, nbWc = nbWc or 0 }
	if c.nbSdb + c.nbSdbWc == 0 then c.nbSdb = 1 end
	local m = typeVentilationNormalise(typeVentilation)
	if m == "APS2008" then m = "HygroB" end
	local r = debitsLogement(1, m, c, nbSalleEau, bMaisonIndividuelle)
	local config = string.format("%d%d%d%d", c.pieces, c.nbSdbWc, c.nbSdb, c.nbWc)
	local ins = getBoucheInsufflation(1, m, config, bMaisonIndividuelle, true)
	local info = {
		debit = r.base + 0.0, debitPointe = r.pointe + 0.0, debitMin = r.mini + 0.0, debitMax = r.maxi + 0.0,
		smea = ins[12], QvPV = r.base + 0.0, QvGV = r.pointe + 0.0, QvRep = qvRep(m, r), QvSou = 0.0,
		cdep1 = ins[14], cdep2 = ins[15], cdep3a = ins[16], cdep3b = ins[17],
	}
	-- En maison individuelle le sejour n'a qu'une entree d'air de 30 de module.
	info.smeaMI = ins[12] - 15.0
	-- Puissance conventionnelle d'un extracteur individuel au debit moyen (W).
	info.puissance = puissanceMIDebit(info.QvRep)
	return info
end

function caracteriseBouche(refBouche, typeEntreesAir, typeBoucheCuisine, typeBoucheWc, typeBoucheSdbWc, bDetail)
	local ref = tostring(refBouche or "")
	local familles = { BAC = "cuisine autoreglable", BHC = "cuisine hygroreglable", BAB = "salle de bains autoreglable",
	                   BHB = "salle de bains hygroreglable", BAW = "WC autoreglable", BHW = "WC a detection de presence",
	                   BHBW = "salle de bains avec WC hygroreglable", BS = "soufflage", EA = "entree d'air autoreglable",
	                   EHA = "entree d'air hygroreglable A", EHB = "entree d'air hygroreglable B" }
	local famille, debits = string.match(ref, "^(%a+)%s+(.+)$")
	if famille == nil or familles[famille] == nil then
		error("Bouche inconnue : " .. ref)
	end
	local s = "Bouche " .. familles[famille] .. " " .. debits .. " m3/h"
	if typeEntreesAir ~= nil and typeEntreesAir ~= "" then s = s .. ", entrees d'air " .. typeEntreesAir end
	if typeBoucheCuisine ~= nil and typeBoucheCuisine ~= "" then s = s .. ", cuisine " .. typeBoucheCuisine end
	if typeBoucheWc ~= nil and typeBoucheWc ~= "" then s = s .. ", WC " .. typeBoucheWc end
	if typeBoucheSdbWc ~= nil and typeBoucheSdbWc ~= "" then s = s .. ", salle de bains avec WC " .. typeBoucheSdbWc end
	return s
end
