-- rapidMi2.lua : nomenclature rapide en maison individuelle, lignes "code;designation;quantite" regroupees par code.

function rapidMI2(typeVentilation, codeProduit, logement, nbSdb, nbWc, nbSalleEau, nbSdbWc, typeBouche, typeReseau, nbEtages,
                  puitsCanadien, typeEntreeAir, typeRejet, typePriseAir, exclureReseau)
	local lignes = nomenclatureMI(typeVentilation, codeProduit, logement, nbSdb, nbWc, nbSalleEau, nbSdbWc, typeBouche, typeReseau,
	                              nbEtages, puitsCanadien, typeEntreeAir, typeRejet, typePriseAir, exclureReseau)
	local ordre, qte, desig = {}, {}, {}
	for _, x in ipairs(lignes) do
		if qte[x[1]] == nil then
			table.insert(ordre, x[1])
			qte[x[1]] = 0
			desig[x[1]] = x[2]
		end
		qte[x[1]] = qte[x[1]] + x[3]
	end
	local r = {}
	for _, code in ipairs(ordre) do
		table.insert(r, string.format("%s;%s;%d", code, desig[code], qte[code]))
	end
	return r
end
