-- AtecHotel.lua : ventilation hygroreglable des hotels (chambres par nombre de personnes 2/3/4 et par salle d'eau 1 douche / 2 bain).

-- Debits par chambre (m3/h) : minimal inoccupe, et maximal par personne.
local QMIN_CHAMBRE = 15
local QMAX_PERSONNE = 18

-- Resultat : {nbChambres, nbPersonnes, debit maxi moyen par chambre, taux de fuite, QMax, QMin, QMaxM (foisonne), taux de foisonnement}.
function calculATECHotel(nb21, nb22, nb31, nb32, nb41, nb42, qvMaxA, txFuite)
	local chambres = { { 2, nb21 }, { 2, nb22 }, { 3, nb31 }, { 3, nb32 }, { 4, nb41 }, { 4, nb42 } }
	local n, personnes, qMax = 0, 0, 0
	for i, c in ipairs(chambres) do
		local nb = tonumber(c[2]) or 0
		n = n + nb
		personnes = personnes + c[1] * nb
		-- Salle de bains (nbX2) : debit maxi de la chambre au moins qvMaxA.
		local q = c[1] * QMAX_PERSONNE
		if i % 2 == 0 then q = math.max(q, tonumber(qvMaxA) or 0) end
		qMax = qMax + nb * q
	end
	if n == 0 then
		error("Aucune chambre")
	end
	local fuite = 1 + (tonumber(txFuite) or 0) / 100
	-- Toutes les chambres ne sont pas au maximum en meme temps.
	local foisonnement = math.min(1.0, 0.6 + 0.4 / math.sqrt(n))
	local QMax = qMax * fuite
	local QMin = n * QMIN_CHAMBRE * fuite
	return { n, personnes, qMax / n, fuite, arrondi(QMax, 1), arrondi(QMin, 1), arrondi(math.max(QMin, QMax * foisonnement), 1), arrondi(foisonnement, 3) }
end

-- Chiffrage : bouches, entrees d'air, caisson et conduits pour tous les etages.
function chiffrageATECHotel(nb21, nb22, nb31, nb32, nb41, nb42, qvMaxA, txFuite, diamCaisson, nbEtages)
	local r = calculATECHotel(nb21, nb22, nb31, nb32, nb41, nb42, qvMaxA, txFuite)
	local n = r[1]
	local douches = (tonumber(nb21) or 0) + (tonumber(nb31) or 0) + (tonumber(nb41) or 0)
	local bains = n - douches
	local e1, e2 = getEntreesAirAtecHotel("ATEC-H")[1], getEntreesAirAtecHotel("ATEC-H")[2]
	local l = {}
	table.insert(l, string.format("%d x BHH 15-54 bouche hygro salle d'eau", douches))
	table.insert(l, string.format("%d x BHH 15-72 bouche hygro salle de bains", bains))
	table.insert(l, string.format("%d x %s entree d'air chambre", n, e1))
	table.insert(l, string.format("%d x %s entree d'air chambre 4 personnes", (tonumber(nb41) or 0) + (tonumber(nb42) or 0), e2))
	table.insert(l, string.format("%d x conduit vertical D%d (3 m par etage)", tonumber(nbEtages) or 1, tonumber(diamCaisson) or 0))
	table.insert(l, string.format("1 x caisson d'extraction %d m3/h (QMax foisonne)", math.floor(r[7] + 0.5)))
	return l
end

function getEntreesAirAtecHotel(codeATEC)
	if codeATEC == nil or codeATEC == "" then return {} end
	return { "EHH 5-35", "EHH 5-45" }
end
