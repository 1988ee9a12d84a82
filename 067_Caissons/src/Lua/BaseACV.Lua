-- BaseACV.Lua : donnees de base (temperatures exterieures de base par departement, debits reglementaires).

-- Temperature exterieure de base au niveau de la mer, par zone climatique, et zone de chaque departement.
local tempZone = { A = -2.0, B = -4.0, C = -5.0, D = -7.0, E = -8.0, F = -9.0, G = -10.0, H = -12.0, I = -15.0 }
local zoneDepartement = {
	["01"]="G", ["02"]="E", ["03"]="F", ["04"]="F", ["05"]="G", ["06"]="C", ["07"]="E", ["08"]="G", ["09"]="E", ["10"]="F",
	["11"]="C", ["12"]="F", ["13"]="C", ["14"]="C", ["15"]="G", ["16"]="D", ["17"]="C", ["18"]="E", ["19"]="G", ["21"]="F",
	["22"]="B", ["23"]="F", ["24"]="D", ["25"]="H", ["26"]="E", ["27"]="D", ["28"]="D", ["29"]="A", ["2A"]="A", ["2B"]="A",
	["30"]="C", ["31"]="D", ["32"]="D", ["33"]="C", ["34"]="C", ["35"]="C", ["36"]="E", ["37"]="D", ["38"]="G", ["39"]="H",
	["40"]="C", ["41"]="D", ["42"]="G", ["43"]="G", ["44"]="C", ["45"]="E", ["46"]="D", ["47"]="D", ["48"]="G", ["49"]="C",
	["50"]="B", ["51"]="F", ["52"]="H", ["53"]="C", ["54"]="H", ["55"]="H", ["56"]="B", ["57"]="H", ["58"]="F", ["59"]="E",
	["60"]="E", ["61"]="D", ["62"]="E", ["63"]="G", ["64"]="C", ["65"]="E", ["66"]="C", ["67"]="H", ["68"]="H", ["69"]="G",
	["70"]="H", ["71"]="F", ["72"]="D", ["73"]="H", ["74"]="H", ["75"]="D", ["76"]="D", ["77"]="E", ["78"]="E", ["79"]="D",
	["80"]="E", ["81"]="D", ["82"]="D", ["83"]="C", ["84"]="E", ["85"]="C", ["86"]="D", ["87"]="F", ["88"]="I", ["89"]="F",
	["90"]="H", ["91"]="E", ["92"]="D", ["93"]="D", ["94"]="D", ["95"]="E",
}

-- Temperature de base : celle de la zone, baissee de 1 degre par tranche de 200 m d'altitude.
function getTemperature(departement, altitude)
	local d = string.sub(tostring(departement or ""), 1, 2)
	if string.len(d) == 1 then d = "0" .. d end
	local zone = zoneDepartement[d]
	if zone == nil then
		error("Departement inconnu : " .. tostring(departement))
	end
	local alt = tonumber(altitude) or 0
	return tempZone[zone] - math.floor(alt / 200) + 0.0
end

-- Debits d'extraction reglementaires (m3/h) en ventilation autoreglable, par nombre de pieces principales :
-- cuisine base / pointe, salle de bains, WC, total minimal du logement.
DEBITS_AUTO = {
	[1] = { cuisineBase = 20, cuisinePointe = 75,  sdb = 15, wc = 15, total = 35 },
	[2] = { cuisineBase = 30, cuisinePointe = 90,  sdb = 15, wc = 15, total = 60 },
	[3] = { cuisineBase = 45, cuisinePointe = 105, sdb = 30, wc = 15, total = 75 },
	[4] = { cuisineBase = 45, cuisinePointe = 120, sdb = 30, wc = 30, total = 90 },
	[5] = { cuisineBase = 45, cuisinePointe = 135, sdb = 30, wc = 30, total = 105 },
	[6] = { cuisineBase = 45, cuisinePointe = 135, sdb = 30, wc = 30, total = 120 },
	[7] = { cuisineBase = 45, cuisinePointe = 135, sdb = 30, wc = 30, total = 135 },
}
