-- accessoires.lua : accessoires, options et pieces de raccordement (PRS) des caissons.

-- Accessoires livrables par article (code caisson -> liste "code - designation").
ACCESSOIRES = {}
OPTIONS = {}

-- Accessoires de raccordement selon le diametre et le nombre d'aspirations du caisson.
function getAccessoiresCaisson(diametre, nbAspirations)
	local d = tonumber(diametre) or 0
	if d <= 0 then return nil end
	local l = {}
	table.insert(l, string.format("MS%d - Manchette souple D%d", d, d))
	table.insert(l, string.format("CR%d - Clapet anti-retour D%d", d, d))
	local n = tonumber(nbAspirations) or 1
	if n > 1 then
		table.insert(l, string.format("PL%d%d - Plenum %d piquages D%d", d, n, n, d))
	end
	table.insert(l, string.format("RT%d - Rejet de toiture D%d", d, d))
	return l
end

function getAccessoires(codeArticle)
	return ACCESSOIRES[tostring(codeArticle)]
end

function getOptions(codeArticle)
	return OPTIONS[tostring(codeArticle)]
end

-- Piece de raccordement : code du caisson suivi du diametre, ex. getPRS("512101", 250) -> "PRS512101-250".
function getPRS(codeCaisson, diametre)
	return string.format("PRS%s-%d", tostring(codeCaisson), tonumber(diametre) or 0)
end
