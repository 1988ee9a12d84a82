-- debugSV.lua : outils communs aux scripts de calcul (traces, arrondis, lecture des arguments).

DEBUG_SV = false

-- Trace de mise au point, active quand DEBUG_SV vaut true.
function debugSV(...)
	if DEBUG_SV then
		print(...)
	end
end

-- Arrondi au plus proche, avec n decimales (0 par defaut).
function arrondi(x, n)
	local m = 10 ^ (n or 0)
	return math.floor(x * m + 0.5) / m
end

-- Nombre flottant (les listes lues cote C# en double doivent etre des flottants).
function flottant(x)
	return (tonumber(x) or 0) + 0.0
end

-- Booleen venant du C# (true/false, 1/0, "1"/"0", nil).
function vrai(x)
	return x == true or x == 1 or x == "1" or x == "true"
end

-- Type de ventilation normalise : "Auto", "HygroA", "HygroB", "APS2008" ("Hygro A", "HYGROA" ... acceptes).
function typeVentilationNormalise(t)
	local s = string.upper(string.gsub(tostring(t or "Auto"), " ", ""))
	if s == "AUTO" or s == "AUTOREGLABLE" then return "Auto" end
	if s == "HYGROA" then return "HygroA" end
	if s == "HYGROB" or s == "HYGRO" then return "HygroB" end
	if s == "APS2008" then return "APS2008" end
	error("Type de ventilation inconnu : " .. tostring(t))
end

-- Nombre de pieces principales d'un logement : "T3", "3", 3 ou un code "3011".
function nbPieces(logement)
	local s = tostring(logement or "")
	local n = tonumber(string.match(s, "^[Tt]?(%d)"))
	if n == nil or n < 1 or n > 7 then return nil end
	return n
end
