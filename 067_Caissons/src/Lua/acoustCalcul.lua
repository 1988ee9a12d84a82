-- acoustCalcul.lua : puissance acoustique d'un ventilateur a son point de fonctionnement.

local function log10(x)
	return math.log(x) / math.log(10)
end

-- Spectre au refoulement : Lw = Kw + 10 log(Q) + 20 log(P), +3 dB dans la bande de la frequence de passage des pales.
function spectreAcoustique(debit, pression, vitesse, nbPale)
	if debit == nil or debit <= 0 or pression == nil or pression <= 0 then return nil end
	local lw = KW_REACTION + 10 * log10(debit / 3600) + 20 * log10(pression)
	local fpp = (vitesse or 0) * (nbPale or 0) / 60
	local t = { Lw = arrondi(lw, 1) }
	for i, f in ipairs(OCTAVES) do
		local v = lw + SPECTRE_REACTION[i]
		if fpp > 0 and fpp >= f / math.sqrt(2) and fpp < f * math.sqrt(2) then
			v = v + 3
		end
		t[i] = arrondi(v, 1)
	end
	return t
end

-- Spectres d'extraction (X) et d'insufflation (I) ; le second n'existe que pour un caisson double flux.
function acoustique(code, debitX, pressionX, N_calculX, debitI, pressionI, N_calculI, nbPale, puissanceX, puissanceI)
	local r = {}
	local x = spectreAcoustique(debitX, pressionX, N_calculX, nbPale)
	if x == nil then
		error("Point de fonctionnement invalide pour l'acoustique du caisson " .. tostring(code))
	end
	table.insert(r, x)
	local i = spectreAcoustique(debitI, pressionI, N_calculI, nbPale)
	if i ~= nil then
		table.insert(r, i)
	end
	return r
end
