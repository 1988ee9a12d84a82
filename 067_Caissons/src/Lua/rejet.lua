-- rejet.lua : rejets (sorties de toiture) et arrivees d'air ; perte de charge dp = a.Q^2 + b.Q + c (Pa, Q en m3/h).

local rejets = {
	{ nom = "Rejet horizontal D250",  a = 0.000060, b = 0.0, c = 0.0 },
	{ nom = "Rejet horizontal D315",  a = 0.000025, b = 0.0, c = 0.0 },
	{ nom = "Rejet vertical D250",    a = 0.000090, b = 0.0, c = 2.0 },
	{ nom = "Rejet vertical D315",    a = 0.000038, b = 0.0, c = 2.0 },
	{ nom = "Chapeau de toiture D400", a = 0.000012, b = 0.0, c = 3.0 },
}

local arrivees = {
	{ nom = "Grille murale 400x400",  a = 0.000020, b = 0.0, c = 0.0 },
	{ nom = "Grille murale 600x600",  a = 0.000006, b = 0.0, c = 0.0 },
	{ nom = "Prise d'air toiture D315", a = 0.000030, b = 0.0, c = 5.0 },
}

local function cherche(liste, nom)
	for _, r in ipairs(liste) do
		if r.nom == nom then
			return r
		end
	end
	return nil
end

function infoRejet(nom)
	return cherche(rejets, nom)
end

function infoArrivee(nom)
	return cherche(arrivees, nom)
end

function pdcRejet(nom, debit)
	local r = cherche(rejets, nom)
	if r == nil then return 0.0 end
	return r.a * debit * debit + r.b * debit + r.c
end
