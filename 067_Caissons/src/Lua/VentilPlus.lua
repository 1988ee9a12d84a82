-- VentilPlus.lua : fiches des caissons (caracteristiques, declinaisons) et coffrets de commande moteur (corel).

-- Coffrets de commande par moteur : debits de consigne (base, pointe, mini) et pressions de service / finales.
COREL = {
	EC160  = { code = "COR160",  D0 = "300",  D1 = "600",  D2 = "100",  CDstd0 = "120", CDstd1 = "160", CDstd2 = "80",  CDPTI0 = "140", CDPTI1 = "180" },
	EC250  = { code = "COR250",  D0 = "600",  D1 = "1200", D2 = "200",  CDstd0 = "130", CDstd1 = "170", CDstd2 = "90",  CDPTI0 = "150", CDPTI1 = "190" },
	EC400  = { code = "COR400",  D0 = "1200", D1 = "2500", D2 = "400",  CDstd0 = "140", CDstd1 = "180", CDstd2 = "100", CDPTI0 = "160", CDPTI1 = "200" },
	EC750  = { code = "COR750",  D0 = "2000", D1 = "4000", D2 = "800",  CDstd0 = "150", CDstd1 = "190", CDstd2 = "110", CDPTI0 = "170", CDPTI1 = "210" },
	EC1500 = { code = "COR1500", D0 = "3000", D1 = "6000", D2 = "1200", CDstd0 = "160", CDstd1 = "200", CDstd2 = "120", CDPTI0 = "180", CDPTI1 = "220" },
}

function getCorelMoteur(codeMoteur)
	return COREL[tostring(codeMoteur)]
end

-- Codes du coffret : alimentation, moteur, utilisation (1 logement, 2 tertiaire), version, protection, type de moteur, calibre.
function corel(monophase, moteur, utilisation, version, typeProtection, typeMoteur, amperage)
	local c = COREL[tostring(moteur)]
	if c == nil then return {} end
	local alim = "T"
	if vrai(monophase) then alim = "M" end
	local l = { string.format("%s%s%d%d", c.code, alim, tonumber(utilisation) or 1, tonumber(version) or 1) }
	if (tonumber(typeProtection) or 0) > 0 then
		table.insert(l, string.format("PTM%s-%d", tostring(amperage or ""), tonumber(typeProtection)))
	end
	if (tonumber(typeMoteur) or 0) == 2 then
		table.insert(l, "VAR" .. tostring(moteur))
	end
	return l
end

-- Fiche d'un caisson (sans point de fonctionnement), avec ses declinaisons standard et isolee.
function ficheCaisson(v)
	local carac = { A = v.A, B = v.B, C = v.C, Poids = v.Poids, diamRaccord = v.diam, diamRejet = v.diamRejet,
	                nbAspirations = v.nbAspirations, nbPales = v.nbPales, alimentation = v.alimentation }
	local f = {
		cctp = string.format("Caisson %s, debit %d a %d m3/h, pression maximale %d Pa, moteur %s.", v.nom, v.qMin, v.qMax, v.pMax, v.moteur),
		lemoteur = v.moteur, doubleFlux = v.doubleFlux == true, codeMES = "MES" .. v.code, codeMESCollectif = "MESC" .. v.code,
		corel = COREL[v.moteur], AirNeuf = courbeAir(v),
		declinaisons = {
			{ nom = v.nom, code = v.code, label = "Standard", carac = carac, corel = COREL[v.moteur], piquage = tostring(v.diam),
			  codePRS = getPRS(v.code, v.diam), Variateur1 = "VAR" .. v.moteur },
			{ nom = v.nom .. " isole", code = v.codeIsole, label = "Isole", carac = carac, corel = COREL[v.moteur], piquage = tostring(v.diam),
			  codePRS = getPRS(v.codeIsole, v.diam), Variateur1 = "VAR" .. v.moteur },
		},
	}
	if v.doubleFlux then
		f.AirSouffle = courbeAir(v)
		f.declinaisons[2] = nil
	end
	return f
end

function getCaracVentilateur(produit)
	for _, v in ipairs(tousLesCaissons()) do
		if v.nom == produit then return ficheCaisson(v) end
	end
	return nil
end

function getCaracVentilateurParCode(codeProduit)
	for _, v in ipairs(tousLesCaissons()) do
		if v.code == codeProduit or v.codeIsole == codeProduit then return ficheCaisson(v) end
	end
	return nil
end
