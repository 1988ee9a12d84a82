-- rapidMi.lua : nomenclature rapide d'une installation en maison individuelle.

-- Longueur de conduit (m) par bouche et par etage.
local LONGUEUR_BOUCHE = 4
local LONGUEUR_ETAGE = 3

-- Lignes de nomenclature communes a rapidMI et rapidMI2 : { code, designation, quantite }.
function nomenclatureMI(typeVentilation, codeProduit, logement, nbSdb, nbWc, nbSalleEau, nbSdbWc, typeBouche, typeReseau, nbEtages,
                        puitsCanadien, typeEntreeAir, typeRejet, typePriseAir, exclureReseau)
	local n = nbPieces(logement)
	if n == nil then
		error("Logement inconnu : " .. tostring(logement))
	end
	local config = string.format("%d%d%d%d", n, nbSdbWc or 0, nbSdb or 0, nbWc or 0)
	local flux = 1
	if ventilateurMI(codeProduit) ~= nil and ventilateurMI(codeProduit).doubleFlux then flux = 2 end
	local l = {}
	local v = ventilateurMI(codeProduit)
	if v ~= nil then table.insert(l, { v.code, v.nom, 1 }) end
	local nbBouches = 0
	local function ajoute(piece, nb)
		for i = 1, nb do
			local b = getBouche(flux, typeVentilation, config, piece, true, true, i > 1)
			if b ~= nil then
				table.insert(l, { b[1], "Bouche " .. b[1], 1 })
				nbBouches = nbBouches + 1
			end
		end
	end
	ajoute(0, 1)
	ajoute(4, nbSdbWc or 0)
	ajoute(1, nbSdb or 0)
	ajoute(2, nbWc or 0)
	ajoute(3, nbSalleEau or 0)
	local ins = getBoucheInsufflation(flux, typeVentilation, config, true, true)
	for i = 2, 9 do
		if ins[i] ~= "" then table.insert(l, { ins[i], "Entree d'air " .. ins[i] .. " " .. tostring(typeEntreeAir or ""), 1 }) end
	end
	if not vrai(exclureReseau) then
		local longueur = nbBouches * LONGUEUR_BOUCHE + (tonumber(nbEtages) or 0) * LONGUEUR_ETAGE
		table.insert(l, { "GS80", "Gaine souple D80 " .. tostring(typeReseau or ""), longueur })
	end
	if typeRejet ~= nil and typeRejet ~= "" then table.insert(l, { "RJ", "Rejet " .. typeRejet, 1 }) end
	if flux == 2 and typePriseAir ~= nil and typePriseAir ~= "" then table.insert(l, { "PA", "Prise d'air " .. typePriseAir, 1 }) end
	if vrai(puitsCanadien) then table.insert(l, { "PC", "Puits canadien", 1 }) end
	return l
end

function rapidMI(typeVentilation, codeProduit, logement, nbSdb, nbWc, nbSalleEau, nbSdbWc, typeBouche, typeReseau, nbEtages,
                 puitsCanadien, typeEntreeAir, typeRejet, typePriseAir, exclureReseau)
	local r = {}
	for _, x in ipairs(nomenclatureMI(typeVentilation, codeProduit, logement, nbSdb, nbWc, nbSalleEau, nbSdbWc, typeBouche, typeReseau,
	                                  nbEtages, puitsCanadien, typeEntreeAir, typeRejet, typePriseAir, exclureReseau)) do
		table.insert(r, string.format("%d x %s", x[3], x[2]))
	end
	return r
end
