-- Batteries.lua : batteries antigel electriques et batteries thermodynamiques / eau chaude des caissons double flux.

-- Batteries antigel : diametre de raccordement selon le debit (vitesse d'air <= 4 m/s), puissances disponibles en W.
local diametres = { 160, 200, 250, 315, 400, 500 }
local puissancesAntigel = { 1000, 1500, 2000, 3000, 4500, 6000, 9000, 12000 }

function getBatterie(monophase, puissance, debitAir)
	local diametre = nil
	for _, d in ipairs(diametres) do
		local section = math.pi * (d / 1000) ^ 2 / 4
		if debitAir / 3600 / section <= 4.0 then
			diametre = d
			break
		end
	end
	if diametre == nil then return nil end
	local p = nil
	for _, w in ipairs(puissancesAntigel) do
		if w >= puissance then
			p = w
			break
		end
	end
	if p == nil then return nil end
	-- Au-dela de 3 kW la batterie n'existe qu'en triphase.
	if vrai(monophase) and p > 3000 then return nil end
	local alim = "T"
	if vrai(monophase) then alim = "M" end
	return { puissance = string.format("%.1f kW", p / 1000), code = string.format("BAG%d%02d%s", diametre, math.floor(p / 500), alim), diametre = diametre }
end

-- Catalogue des batteries : puissances nominales (W) pour un ecart de 20 K, plage de debit (m3/h),
-- perte de charge pdc = a.Q^3 + b.Q^2 + c.Q + d (Pa).
local batteries = {
	{ nom = "BEC 1000", type = "EC", codeD = "530101", codeG = "530102", Poids = "18", A = "400", B = "500", C = "300", qmin = 300, qmax = 1200,
	  pcalo = 8000, psens = 0, Pdc = { a = 0.0, b = 0.000035, c = 0.004, d = 2.0 } },
	{ nom = "BEC 2500", type = "EC", codeD = "530201", codeG = "530202", Poids = "27", A = "500", B = "700", C = "300", qmin = 1000, qmax = 3000,
	  pcalo = 20000, psens = 0, Pdc = { a = 0.0, b = 0.000008, c = 0.002, d = 2.0 } },
	{ nom = "BDX 1500", type = "DX", codeD = "530301", codeG = "530302", Poids = "22", A = "450", B = "600", C = "350", qmin = 500, qmax = 1800,
	  pcalo = 9000, psens = 7000, Pdc = { a = 0.0, b = 0.000030, c = 0.005, d = 3.0 },
	  Accessoires = { { intitule = "Support mural UE", code = "530901" }, { intitule = "Socle de toiture UE", code = "530902", toiture = 1 } },
	  UE = { nomUE = "UE 9 kW", codeUE = "530311", alim = "Mono", Codeliaison5m = "530321", DiametreLiquide = "1/4", DiametreGaz = "1/2",
	         DiametreEvac = "16", LongMin = "3", LongMax = "30", DeniveleMax = "15", ChargeAdd = "20", COP = "3.8", EER = "3.2",
	         PminiCalo = "2500", Pminisensible = "2000", Pabsnomcalo = "2370", Pabsnomfrigo = "2190" } },
	{ nom = "BDX 3000", type = "DX", codeD = "530401", codeG = "530402", Poids = "35", A = "550", B = "800", C = "350", qmin = 1200, qmax = 3500,
	  pcalo = 18000, psens = 14000, Pdc = { a = 0.0, b = 0.000010, c = 0.003, d = 3.0 },
	  UE = { nomUE = "UE 18 kW", codeUE = "530411", alim = "Tri", Codeliaison5m = "530421", DiametreLiquide = "3/8", DiametreGaz = "5/8",
	         DiametreEvac = "16", LongMin = "3", LongMax = "50", DeniveleMax = "30", ChargeAdd = "40", COP = "3.6", EER = "3.0",
	         PminiCalo = "5000", Pminisensible = "4000", Pabsnomcalo = "5000", Pabsnomfrigo = "4670" } },
}

function selectBatterieThermo(typeBatterie, debitAir, puissanceHiver, puissanceEte, tempSoufflageHiver, tempSoufflageEte,
                              tempEntreeAirHiver, tempEntreeAirEte, tInterieureHiver, tExterieureHiver, tInterieureEte, tExterieureEte,
                              typeDF, debitMiniAir, ctrlConditionsMini, ctrlChaudSeul, deltaTEte, deltaTHiver)
	-- Puissances a fournir : donnees, sinon celles qui portent l'air de l'entree batterie a la temperature de soufflage.
	local besoinHiver = puissanceHiver
	if besoinHiver == nil or besoinHiver <= 0 then
		besoinHiver = 0.34 * debitAir * (tempSoufflageHiver - tempEntreeAirHiver)
	end
	local besoinEte = puissanceEte
	if besoinEte == nil or besoinEte <= 0 then
		besoinEte = 0.34 * debitAir * (tempEntreeAirEte - tempSoufflageEte)
	end
	local resultat = {}
	for _, b in ipairs(batteries) do
		local typeOk = (typeBatterie == nil or typeBatterie == "" or typeBatterie == b.type)
		local debitOk = debitAir >= b.qmin and debitAir <= b.qmax
		if vrai(ctrlConditionsMini) and debitMiniAir ~= nil and debitMiniAir > 0 then
			debitOk = debitOk and debitMiniAir >= b.qmin
		end
		if typeOk and debitOk then
			-- Puissance disponible proportionnelle a l'ecart de temperature sur l'air (nominal 20 K).
			local dtH = math.abs(tempSoufflageHiver - tempEntreeAirHiver)
			if deltaTHiver ~= nil and deltaTHiver > 0 then dtH = deltaTHiver end
			local calo = b.pcalo * dtH / 20.0
			local sens = 0.0
			if b.psens > 0 and not vrai(ctrlChaudSeul) then
				local dtE = math.abs(tempEntreeAirEte - tempSoufflageEte)
				if deltaTEte ~= nil and deltaTEte > 0 then dtE = deltaTEte end
				sens = b.psens * dtE / 10.0
			end
			local froidOk = vrai(ctrlChaudSeul) or b.psens == 0 or sens >= besoinEte
			if calo >= besoinHiver and froidOk then
				local desc = { nom = b.nom, codeD = b.codeD, codeG = b.codeG, type = b.type, Poids = b.Poids, A = b.A, B = b.B, C = b.C,
				               Pdc = b.Pdc, Accessoires = b.Accessoires, codeMES = "MES" .. b.codeD }
				local p = b.Pdc
				local pdc = p.a * debitAir ^ 3 + p.b * debitAir ^ 2 + p.c * debitAir + p.d
				local cop = 1.0
				if b.UE ~= nil then cop = tonumber(b.UE.COP) end
				table.insert(resultat, { desc, b.UE or false, pdc, calo, sens, 0.0, 0.0, calo * 0.25, sens * 0.25, calo / cop, b.qmin + 0.0, b.qmax + 0.0 })
			end
		end
	end
	return resultat
end
