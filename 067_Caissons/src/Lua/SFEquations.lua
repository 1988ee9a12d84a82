-- SFEquations.lua : equations des courbes de ventilateurs.
-- Courbe a vitesse maximale : P(Q) = pMax * (1 - (Q / qMax)^2) ; lois de similitude pour les vitesses reduites.

-- Pression disponible (Pa) au debit Q (m3/h) a vitesse maximale.
function pressionMaxi(v, debit)
	local r = debit / v.qMax
	if r >= 1 then return 0.0 end
	return v.pMax * (1 - r * r)
end

-- Le point (Q, P) est-il sous la courbe maximale et au-dessus du debit minimal ?
function pointAtteignable(v, debit, pression)
	return debit >= v.qMin and debit <= v.qMax and pression <= pressionMaxi(v, debit)
end

-- Vitesse de rotation (tr/min) pour passer par (Q, P) : la courbe reduite d'un facteur n passe par
-- P = n^2 pMax - (pMax/qMax^2) Q^2, d'ou n = sqrt((P + pMax (Q/qMax)^2) / pMax).
function vitesseRotation(v, debit, pression)
	local n = math.sqrt((pression + v.pMax * (debit / v.qMax) ^ 2) / v.pMax)
	return v.nMax * math.min(n, 1.0)
end

-- Puissance electrique absorbee (W) : P = Q.dp / rendement global (rendement au point, moteur compris).
function puissanceAbsorbee(v, debit, pression)
	if debit <= 0 then return 0.0 end
	local r = debit / v.qMax
	local rendement = v.rendement * (1 - 0.5 * (r - 0.6) ^ 2)
	return debit / 3600 * pression / rendement + v.pVeille
end

-- Courbe d'air (liste alternee debit, pression) a vitesse maximale, en 6 points.
function courbeAir(v)
	local l = {}
	for i = 0, 5 do
		local q = v.qMax * i / 5
		table.insert(l, q + 0.0)
		table.insert(l, pressionMaxi(v, q) + 0.0)
	end
	return l
end
