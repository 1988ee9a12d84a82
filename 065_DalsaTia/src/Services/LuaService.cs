/*
 * Wraps a LuaRepository and passes each call straight to it with the same arguments, so callers
 * depend on this class rather than on the repository. Only GetSmea adds logic of its own, reading
 * the smea value of the insufflation bouche and using 0.0 when there is none.
 */
using System.Collections.Generic;
using DalsaTia.Models.Data;
using LandaNia;
using LandaNia.Data;
using SoltaRix;

namespace DalsaTia.Services;

public class LuaService
{
	/// <summary>
	/// Set once by the constructor and used by every call; IocService builds it with a new
	/// LuaRepository.
	/// </summary>
	private readonly LuaRepository _luaRepository;

	public LuaService(LuaRepository luaRepository)
	{
		_luaRepository = luaRepository;
	}

	/// <summary>
	/// Goes through GetBoucheInsufflation and returns 0.0 when it yields null, so callers always
	/// get a number.
	/// </summary>
	public double GetSmea(TypeFlux typeFlux, Regle typeVentilationBatiment, string configLogement, Domaine domaine)
	{
		return GetBoucheInsufflation(typeFlux, typeVentilationBatiment, configLogement, domaine)?.smea
		       ?? 0.0;
	}

	/// <summary>
	/// Forwards every argument unchanged and in the same order. A parameter added here must be
	/// added at the same position in the repository call, because most of them share types and a
	/// misplaced one would still compile.
	/// </summary>
	public List<EtudeCaisson> LanceCalculs(string index,
	    double debitBaseExtraction,
	    double debitPointeExtraction,
	    int pressionExtraction,
	    double debitBaseSoufflage,
	    double debitPointeSoufflage,
	    int pressionSoufflage,
	    int pctfuite,
	    Regle regle,
	    double debitReprise,
	    int nbSanitaires,
	    bool bCaissonInsufflationDF,
	    bool bCaissonExtractionDF,
	    bool bypass,
	    string nomCaisson,
	    string logement,
	    int nbSdb,
	    int nbWc,
	    int nbSalleEau,
	    int nbSdbWc,
	    bool bSoufflageRaccorde,
	    string typeReseau,
	    string moteur,
	    string isolation,
	    string raccordement,
	    string alimentation,
	    double pdcAeraulix,
	    double crdBnr,
	    double qvRep1,
	    double qvRep2,
	    double qvRep3a,
	    double qvRep3b)
	{
		return _luaRepository.LanceCalculs(index,
		                                   debitBaseExtraction,
		                                   debitPointeExtraction,
		                                   pressionExtraction,
		                                   debitBaseSoufflage,
		                                   debitPointeSoufflage,
		                                   pressionSoufflage,
		                                   pctfuite,
		                                   regle,
		                                   debitReprise,
		                                   nbSanitaires,
		                                   bCaissonInsufflationDF,
		                                   bCaissonExtractionDF,
		                                   bypass,
		                                   nomCaisson,
		                                   logement,
		                                   nbSdb,
		                                   nbWc,
		                                   nbSalleEau,
		                                   nbSdbWc,
		                                   bSoufflageRaccorde,
		                                   typeReseau,
		                                   moteur,
		                                   isolation,
		                                   raccordement,
		                                   alimentation,
		                                   pdcAeraulix,
		                                   crdBnr,
		                                   qvRep1,
		                                   qvRep2,
		                                   qvRep3a,
		                                   qvRep3b);
	}

	/// <summary>
	/// GetSmea also uses this result, reading only its smea member.
	/// </summary>
	public ConfigLogementInsufflation GetBoucheInsufflation(TypeFlux typeFlux, Regle typeVentilation,
	    string configLogement, Domaine domaine)
	{
		return _luaRepository.GetBoucheInsufflation(typeFlux, typeVentilation, configLogement, domaine);
	}

	/// <summary>
	/// Takes the same room counts as GetInfo plus cdepCaisson, and returns the repository's list as
	/// is.
	/// </summary>
	public List<InfoAquacosy> InfoAquacosy(Regle typeVentilation, string produit, TypeLogement logement, 
	    int nbSdb, int nbWc,
	    int nbSalleEau, int nbSdbWcCommun, Domaine domaine, string cdepCaisson)
	{
		return _luaRepository.InfoAquacosy(typeVentilation,
		    produit,
		    logement,
		    nbSdb,
		    nbWc,
		    nbSalleEau,
		    nbSdbWcCommun,
		    domaine,
		    cdepCaisson);
	}

	/// <summary>
	/// Passes its arguments through in the order they are received.
	/// </summary>
	public InfoLogement GetInfo(Regle typeVentilation, string produit, TypeLogement logement, int nbSdb, int nbWc,
	    int nbSalleEau, int nbSdbWcCommun, Domaine domaine)
	{
		return _luaRepository.GetInfo(typeVentilation, produit, logement, nbSdb, nbWc, 
		    nbSalleEau, nbSdbWcCommun, domaine);
	}
	
	/// <summary>
	/// Passes the average flow through without changing it.
	/// </summary>
	public InfoAquacosy CalculDonneesAeraulix(Regle typeVentilation, TypeAquacosy aqua, double qvRepMoyen, Domaine domaine)
	{
		return _luaRepository.CalculDonneesAeraulix(typeVentilation, aqua, qvRepMoyen, domaine);
	}

	/// <summary>
	/// bSecondeBouche is forwarded as the last argument, after typePiece and domaine.
	/// </summary>
	public InfoBouche GetInfoBouche(TypeFlux typeFlux, Regle typeVentilation, string configLogement,
	    int typePiece, Domaine domaine, bool bSecondeBouche)
	{
		return _luaRepository.GetInfoBouche(typeFlux, typeVentilation, configLogement, typePiece, domaine, bSecondeBouche);
	}
}
