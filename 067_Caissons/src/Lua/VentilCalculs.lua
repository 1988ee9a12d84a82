-- VentilCalculs.lua : selection des caissons pour un point de fonctionnement (liste des candidats).

local NOMS_ARGS = { "index", "debitBaseExtraction", "debitPointeExtraction", "pressionExtraction",
	"debitBaseSoufflage", "debitPointeSoufflage", "pressionSoufflage", "pctfuite", "typeVentilation", "debitReprise",
	"nbSanitaires", "bCaissonInsufflationDF", "bCaissonExtractionDF", "bypass", "nomCaisson", "logement",
	"nbSdb", "nbWc", "nbSalleEau", "nbSdbWc", "soufflageRaccorde", "typeReseau", "moteur", "isolation",
	"raccordement", "alimentation", "pdcAeraulix", "crdBnr", "qvRep1", "qvRep2", "qvRep3a", "qvRep3b" }

-- Les arguments arrivent dans l'ordre de NOMS_ARGS ; un appel a 33 arguments porte en 5e position une case vide (nil) qui est sautee.
local function lisArguments(...)
	local n = select('#', ...)
	local a, j = {}, 0
	for i = 1, n do
		if not (n >= 33 and i == 5) then
			j = j + 1
			a[NOMS_ARGS[j] or j] = select(i, ...)
		end
	end
	return a
end

local function dansSegment(v, index)
	if index == nil or index == "" then return true end
	for _, s in ipairs(v.segments) do
		if s == index then return true end
	end
	return false
end

local function listeFlottants(t)
	local l = {}
	for i, x in ipairs(t) do l[i] = x + 0.0 end
	return l
end

-- Point de fonctionnement et declinaisons d'un caisson retenu.
local function resultatCaisson(v, a, qbX, qpX, pX, qbS, qpS, pS)
	local f = ficheCaisson(v)
	local pbX = puissanceAbsorbee(v, qbX, pX)
	local ppX = puissanceAbsorbee(v, qpX, pX)
	local pbS, ppS = 0.0, 0.0
	if v.doubleFlux then
		pbS = puissanceAbsorbee(v, qbS, pS)
		ppS = puissanceAbsorbee(v, qpS, pS)
	end
	-- Puissance moyenne : 22 h en base, 2 h en pointe.
	local pMoy = (22 * (pbX + pbS) + 2 * (ppX + ppS)) / 24
	local qMoy = (22 * qbX + 2 * qpX) / 24
	f.debit1, f.pression1, f.debit2, f.pression2 = qbX, pX, qpX, pX
	f.debit3, f.pression3, f.debit4, f.pression4 = qbS, pS, qpS, pS
	f.puissance1, f.puissance2, f.puissance3 = arrondi(pbX + pbS, 1), arrondi(ppX + ppS, 1), arrondi(pMoy, 1)
	f.pressionBaseCalculee, f.pressionPointeCalculee = pX, pX
	f.QvRep = arrondi(qMoy, 1)
	f.QvSou = 0.0
	if v.doubleFlux then f.QvSou = arrondi((22 * qbS + 2 * qpS) / 24, 1) end
	f.ratioPuisDeb = arrondi(pMoy / qMoy, 3)
	f.cdep = string.format("%.2f", pMoy / qMoy)
	f.puissanceBaseIns, f.puissancePointeIns = arrondi(pbS, 1), arrondi(ppS, 1)
	f.vitesseRotationX = arrondi(vitesseRotation(v, qpX, pX), 0)
	if v.doubleFlux then f.vitesseRotationI = arrondi(vitesseRotation(v, qpS, pS), 0) end
	f.inclus = { "Coffret de commande " .. COREL[v.moteur].code }
	-- Acoustique au point de pointe.
	local s = spectreAcoustique(qpX, pX, f.vitesseRotationX, v.nbPales)
	local x, r, c, ci = {}, {}, {}, {}
	for i, o in ipairs(OCTAVES) do
		x[i] = tostring(o)
		c[i] = s[i] + 0.0
		r[i] = s[i] - ATTENUATION_RAYONNE
		ci[i] = s[i] - ATTENUATION_ISOLATION
	end
	for _, d in ipairs(f.declinaisons) do
		d.BruitX, d.BruitRayonne, d.BruitConduit, d.BruitConduitIns = x, r, c, ci
		d.libelleAcoustique = string.format("Lw %.1f dB", s.Lw)
		if v.doubleFlux then d.rendement = v.rendementEchangeur * 100 end
		-- Isolation demandee : seule la declinaison isolee est valide.
		if a.isolation == "Isole" and d.label ~= "Isole" and not v.doubleFlux then d.valide = false end
		-- Alimentation imposee.
		if a.alimentation ~= nil and a.alimentation ~= "" and a.alimentation ~= v.alimentation then d.valide = false end
	end
	return f
end

function listeVentilateurs(...)
	local a = lisArguments(...)
	typeVentilationNormalise(a.typeVentilation)
	local fuite = 1 + (tonumber(a.pctfuite) or 0) / 100
	local qbX = (tonumber(a.debitBaseExtraction) or 0) * fuite
	local qpX = (tonumber(a.debitPointeExtraction) or 0) * fuite
	local qbS = (tonumber(a.debitBaseSoufflage) or 0) * fuite
	local qpS = (tonumber(a.debitPointeSoufflage) or 0) * fuite
	if qbX < 0 or qpX < 0 or qbS < 0 or qpS < 0 then
		error("Debit negatif")
	end
	if qpX < qbX then qpX = qbX end
	if qpS < qbS then qpS = qbS end
	-- Perte de charge de l'Aquacosy sur le reseau d'extraction.
	local pX = (tonumber(a.pressionExtraction) or 0) + (tonumber(a.pdcAeraulix) or 0)
	local pS = tonumber(a.pressionSoufflage) or 0
	local index = a.index
	local doubleFlux = vrai(a.bCaissonInsufflationDF) or vrai(a.bCaissonExtractionDF) or (index ~= nil and string.sub(index, 2, 2) == "2")
	local catalogue = CAISSONS
	if doubleFlux then catalogue = CAISSONS_DF end
	local liste = {}
	for _, v in ipairs(catalogue) do
		local ok = dansSegment(v, index) and (a.nomCaisson == nil or a.nomCaisson == v.nom)
		ok = ok and qbX >= v.qMin and pointAtteignable(v, qpX, pX)
		if doubleFlux then
			ok = ok and qbS >= v.qMin and pointAtteignable(v, qpS, pS + 50)
		end
		if ok then
			table.insert(liste, resultatCaisson(v, a, qbX, qpX, pX, qbS, qpS, pS))
		end
	end
	-- Les moins energivores d'abord.
	table.sort(liste, function(x, y) return x.puissance3 < y.puissance3 end)
	debugSV("listeVentilateurs", #liste)
	return liste
end
