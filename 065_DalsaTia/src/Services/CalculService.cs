/*
 * Sizes the ventilation flows of a study (Etude) and then searches for matching units.
 * RealiseCalculs walks each dwelling line and asks LuaService for the outlet of each room kind. It
 * counts outlets per outlet name, lets each InfoBouche compute its maximum and minimum flow, and
 * adds insufflation and recovery flows when they apply. It stores the totals in etude.Debits and
 * etude.Resultat. Rechercher reads those Debits back, recomputing them from the first dwelling in
 * the housing domain, and LanceRecherche turns them into parameters for LuaService.LanceCalculs
 * and appends units from HygrogeniusService. Both entry points change the Etude they receive, and
 * Smea reaches the search results only when RealiseCalculs has already set Resultat.
 */
#pragma warning disable WPF0120
#pragma warning disable WPF0002
using System;
using System.Collections.Generic;
using System.Linq;
using DalsaTia.Models;
using DalsaTia.Models.Data;
using LandaNia.Data;
using SoltaRix;

namespace DalsaTia.Services;

public class CalculService
{
    /// <summary>
    /// Supplies all rule-dependent data used here: outlet info, dwelling info, Aquacosy data and
    /// the unit calculation itself.
    /// </summary>
    private readonly LuaService _luaService;
    /// <summary>
    /// Supplies extra units that LanceRecherche appends after the LuaService results.
    /// </summary>
    private readonly HygrogeniusService _hygrogeniusService;

    public CalculService(LuaService luaService, HygrogeniusService hygrogeniusService)
    {
        _luaService = luaService;
        _hygrogeniusService = hygrogeniusService;
    }

    /// <summary>
    /// Returns -1 when the study has dwellings but no levels. Returns -2 when a coded dwelling has
    /// no kitchen outlet. Returns 0 otherwise, including the early exits when no dwelling or no
    /// column is counted. Only the full path writes Debits and Resultat. EtudeAquacosyResultat is
    /// cleared first, so an early exit leaves it null.
    /// </summary>
    public int RealiseCalculs(Etude etude)
    {
        // Résultats intermédiaires.
        double sommeDebitFlux = 0.0; // Somme des débits Smea par type de flux.
        double qMax = 0.0; // Somme du débit d'extraction.
        double qMin = 0.0; // Somme du débit de pointe.
        double qMinIns = 0.0; // Somme du débit d'insufflation mini.
        double qMaxIns = 0.0; // Somme du débit d'insufflation maxi.
        double qvRep = 0.0; // Débit de reprise
        double debitMoyen = 0.0; // Débit moyen total (extraction)
        int nbTotalBouche = 0;
        int nbTotalCuisine = 0;
        int nbTotalHumide = 0;
        int nbTotalSpeciales = 0;
        int nbTotalHumideEtCuisineSE = 0;
        // notices counts outlets per outlet name across all dwellings. noticesInfoBouche keeps the
        // last InfoBouche seen for that name, and noticesType keeps its room kind: 0 kitchen, 1
        // for NbSalleDeBainWc and NbSalleDeBain rooms, 2 for NbWc, 3 for NbSalleEau. Step 3 can
        // then compute each name once and multiply by its count.
        Dictionary<string, int> notices = new Dictionary<string, int>();
        Dictionary<string, InfoBouche> noticesInfoBouche = new Dictionary<string, InfoBouche>();
        Dictionary<string, int> noticesType = new Dictionary<string, int>();
        // Receives one product reference per outlet instance, built by GetReference.
        List<string> listeBoucheHumide = new List<string>();
        etude.EtudeAquacosyResultat = null;
        
        // Indique si tous les batiments sont bien distributés. 
        // Si le résultat n'est pas OK, on ne continue pas. Le batiment sera corrigé par l'utilisateur.
        if (etude.Logements.Count > 0 && etude.NbNiveaux == 0) 
        {
            // Step 2 divides by NbNiveaux, so a study with dwellings needs a non-zero level count.
            // An empty study skips this test and later exits with 0 because nbTotalBouche stays 0.
            return -1;
        }
        if (!IsBatimentCorrect(etude)) 
        {
            // IsBatimentCorrect fails as soon as one coded dwelling has no kitchen outlet for the
            // study's flux, rule and domain.
            return -2;
        }

        // 1) Calcul préalable des principaux éléments en fonction de la configuration de la bouche dans la pièce humide.
        foreach (var logement in etude.Logements) 
        {
            string code = logement.Code;
            // Each dwelling line stands for Quantite identical dwellings, so counts and flows
            // below are multiplied by it. nbTotalBouche is therefore the number of dwellings.
            nbTotalBouche += logement.Quantite;
            // Smea is taken per dwelling code and summed before any outlet lookup, so it is
            // counted even when the kitchen lookup below skips the dwelling.
            sommeDebitFlux += _luaService.GetSmea(etude.TypeFlux, etude.Regle, code, etude.Domaine) * 
                logement.Quantite;

            {
                // Cuisine
                if (logement.Quantite > 0) 
                {
                    // Room kind 0 is the kitchen, and the last argument false asks for the first,
                    // real slot.
                    InfoBouche infoBouche = _luaService.GetInfoBouche(etude.TypeFlux, etude.Regle, code, 0, etude.Domaine, false);
                    if (infoBouche == null || infoBouche.nom == null) 
                    {
                        // A missing kitchen outlet, or one without a name, skips the rest of this
                        // dwelling. Its wet rooms and the totals at the end of the loop are not
                        // counted, although its Quantite and Smea already were.
                        continue;
                    }

                    if (!notices.ContainsKey(infoBouche.nom)) 
                    {
                        notices.Add(infoBouche.nom, 0);
                    }

                    notices[infoBouche.nom] = notices[infoBouche.nom] + logement.Quantite;
                    noticesInfoBouche[infoBouche.nom] = infoBouche;
                    noticesType[infoBouche.nom] = 0;
                    nbTotalCuisine += logement.Quantite;

                    // One reference is added per dwelling copy.
                    for (int i = 0; i < logement.Quantite; i++) 
                    {
                        listeBoucheHumide.Add(GetReference(etude.Regle, 0, infoBouche.nom, etude));
                    }
                }
            }

            // Salle de bain avec wc
            if (logement.NbSalleDeBainWc > 0) 
            {
                for (int i = 0; i < logement.NbSalleDeBainWc; i++) 
                {
                    // Only the first room of a kind is looked up with virtualSlot false. Each
                    // further room of the same kind passes true.
                    bool virtualSlot = false;
                    if (i > 0) 
                    {
                        virtualSlot = true;
                    }
                    InfoBouche infoBouche1 = _luaService.GetInfoBouche(etude.TypeFlux, etude.Regle, code, 4, etude.Domaine, virtualSlot);
                    if (infoBouche1 != null) 
                    {
                        if (!notices.ContainsKey(infoBouche1.nom)) 
                        {
                            notices.Add(infoBouche1.nom, 0);
                        }

                        notices[infoBouche1.nom] = notices[infoBouche1.nom] + logement.Quantite;
                        noticesInfoBouche[infoBouche1.nom] = infoBouche1;
                        // NbSalleDeBainWc rooms are recorded as kind 1, like NbSalleDeBain, while
                        // their lookup and reference use kind 4.
                        noticesType[infoBouche1.nom] = 1;
                        nbTotalSpeciales += logement.NbSalleDeBainWc * logement.Quantite;

                        for (int k = 0; k < logement.Quantite; k++) 
                        {
                            listeBoucheHumide.Add(GetReference(etude.Regle, 4, infoBouche1.nom, etude));
                        }
                    }
                }
            }

            // Salle de bain
            if (logement.NbSalleDeBain > 0) 
            {
                for (int j = 0; j < logement.NbSalleDeBain; j++) 
                {
                    bool virtualSlot2 = false;
                    if (j > 0) 
                    {
                        virtualSlot2 = true;
                    }

                    InfoBouche infoBouche2 = _luaService.GetInfoBouche(etude.TypeFlux, etude.Regle, code, 1, etude.Domaine, virtualSlot2);
                    if (infoBouche2 != null) 
                    {
                        if (!notices.ContainsKey(infoBouche2.nom)) 
                        {
                            notices.Add(infoBouche2.nom, 0);
                        }

                        notices[infoBouche2.nom] = notices[infoBouche2.nom] + logement.Quantite;
                        noticesInfoBouche[infoBouche2.nom] = infoBouche2;
                        noticesType[infoBouche2.nom] = 1;
                        nbTotalSpeciales += logement.NbSalleDeBain * logement.Quantite;

                        for (int l = 0; l < logement.NbSalleDeBain * logement.Quantite; l++) 
                        {
                            listeBoucheHumide.Add(GetReference(etude.Regle, 1, infoBouche2.nom, etude));
                        }
                    }
                }
            }

            // WC
            if (logement.NbWc > 0) 
            {
                for (int m = 0; m < logement.NbWc; m++) 
                {
                    bool virtualSlot3 = false;
                    if (m > 0) 
                    {
                        virtualSlot3 = true;
                    }
                    InfoBouche infoBouche3 = _luaService.GetInfoBouche(etude.TypeFlux, etude.Regle, code, 2, etude.Domaine, virtualSlot3);
                    if (infoBouche3 != null) 
                    {
                        if (!notices.ContainsKey(infoBouche3.nom)) 
                        {
                            notices.Add(infoBouche3.nom, 0);
                        }

                        notices[infoBouche3.nom] = notices[infoBouche3.nom] + logement.Quantite;
                        noticesInfoBouche[infoBouche3.nom] = infoBouche3;
                        noticesType[infoBouche3.nom] = 2;
                        for (int n = 0; n < logement.Quantite; n++) 
                        {
                            listeBoucheHumide.Add(GetReference(etude.Regle, 2, infoBouche3.nom, etude));
                        }
                    }
                }
            }

            // Salle d'eau
            if (logement.NbSalleEau > 0) 
            {
                // The NbSalleEau outlet is looked up once, and its count is scaled by NbSalleEau ×
                // Quantite. For example, 2 rooms in 5 dwellings add 10 to that name.
                InfoBouche infoBouche4 = _luaService.GetInfoBouche(etude.TypeFlux, etude.Regle, code, 3, etude.Domaine, false);
                if (infoBouche4 == null) 
                {
                    // Without an outlet for this kind, the continue skips the wet-outlet and
                    // kitchen totals below for this dwelling.
                    continue;
                }

                if (!notices.ContainsKey(infoBouche4.nom)) 
                {
                    notices.Add(infoBouche4.nom, 0);
                }

                notices[infoBouche4.nom] = notices[infoBouche4.nom] + logement.NbSalleEau * logement.Quantite;
                noticesInfoBouche[infoBouche4.nom] = infoBouche4;
                noticesType[infoBouche4.nom] = 3;
                for (int num = 0; num < logement.NbSalleEau * logement.Quantite; num++) 
                {
                    listeBoucheHumide.Add(GetReference(etude.Regle, 3, infoBouche4.nom, etude));
                }
            }

            // Bouches humides au total
            nbTotalHumide += (logement.NbSalleDeBain + logement.NbWc + logement.NbSalleDeBainWc + logement.NbSalleEau) * 
                logement.Quantite;

            // Bouche de cuisine au total
            if (etude.Regle != Regle.APS2008) 
            {
                // Outside APS2008 the width counter adds one per NbSalleDeBain, NbWc and
                // NbSalleEau room, plus one for the kitchen; NbSalleDeBainWc is not included. For
                // example, 1 bath, 1 WC and 4 dwellings give (1+1+0+1)×4 = 12.
                nbTotalHumideEtCuisineSE += (logement.NbSalleDeBain + logement.NbWc + logement.NbSalleEau + 1) * logement.Quantite;
            }
            else if (!IsBoucheCuisineManuelle(etude)) 
            {
                // Under APS2008 only the kitchen counts, and only when the kitchen outlet type is
                // not "Manuelle".
                nbTotalHumideEtCuisineSE += logement.Quantite;
            }
        }

        // Si aucun logement on arrete
        if (nbTotalBouche == 0) 
        {
            // Reached when every Quantite is zero; Debits and Resultat keep their previous values.
            return 0;
        }

        // 2) Etablir le nb de colonnes avec le bon pourcentage.
        double pourcentage = (double)nbTotalHumide / nbTotalBouche;
        // The ratio of wet outlets to dwellings is mapped to a column count: below 1.29 gives 1,
        // below 2.29 gives 2, below 3.29 gives 3, else 4. For example, 30 wet outlets over 12
        // dwellings give 2.5, so 3 columns.
        int nombreColonnes = pourcentage >= 1.29 ? pourcentage >= 2.29 ? pourcentage >= 3.29 ? 4 : 3 : 2 : 1;
        // Dwellings per level times columns, rounded up. For example, 12 dwellings on 4 levels
        // with 3 columns give ceil(3 × 3) = 9. NbNiveaux is non-zero here because of the first
        // check.
        int nbCalcul = (int)Math.Ceiling(nbTotalBouche / (double)etude.NbNiveaux * nombreColonnes);

        if (nbCalcul == 0) 
        {
            return 0;
        }

        // A column count already stored on the study wins over the computed one. Otherwise the
        // computed count is stored, so later runs reuse it.
        if (etude.NbColonnes == 0) 
        {
            etude.NbColonnes = nbCalcul;
        }
        else 
        {
            nbCalcul = etude.NbColonnes;
        }

        // Il faut ajouter le débit d'extraction manquant des bouches SdB du logements 1P pour les batiments contenant des logements avec une cuisine/SE.
        // Par défaut on ajoute de 1 par bouches SdB des logements 1P.
        double largeurMoyenne = (double)nbTotalHumideEtCuisineSE / nbCalcul;
        // The average outlet count per column picks the extra minimum flow per outlet: above 5
        // gives 0.5, above 4 gives 0.6, above 3 gives 0.8, otherwise 1.0. For example, 36 over 9
        // columns is exactly 4, which is not above 4, so 0.8.
        double ajoutQvMini = largeurMoyenne > 3 ? largeurMoyenne > 4 ? largeurMoyenne > 5 ? 0.5 : 0.6 : 0.8 : 1.0;

        // 3) Lancement des calculs des débits maxi/mini.
        foreach (string coud in notices.Keys) 
        {
            // Each distinct outlet name is computed once with its last stored InfoBouche and
            // scaled by its counted quantity.
            InfoBouche infoBouche5 = noticesInfoBouche[coud];
            int qte = notices[coud];
            double qvMaxUser = 0.0;
            double qvMiniUser = 0.0;
            double curAjoutQvMini = ajoutQvMini;

            // Under APS2008 the derived addition is kept only for kitchen outlets whose type is
            // not "Manuelle". Wet-room outlets and manual kitchen outlets use 1.0. Other rules use
            // the derived value for every outlet.
            if (etude.Regle == Regle.APS2008 && 
                (noticesType[infoBouche5.nom] != 0 || noticesType[infoBouche5.nom] == 0 && IsBoucheCuisineManuelle(etude))) 
            {
                curAjoutQvMini = 1.0;
            }

            double puissanceMotor = 0.0; // unused
            // calcule returns the per-outlet maximum and minimum flow through the ref arguments,
            // which start at 0 on each pass.
            infoBouche5.calcule(curAjoutQvMini, ref qvMaxUser, ref qvMiniUser, ref puissanceMotor);

            qMax += qvMaxUser * qte;
            qMin += qvMiniUser * qte;
        }

        // 4) Lancer les calculs des débits maxi/mini d'insufflation si le système d'extraction est double flux. 
        if (etude.TypeFlux != TypeFlux.SimpleFlux) 
        {
            // Insufflation totals stay 0 for simple-flux studies.
            CalculeDebitInsufflation(etude, ref qMinIns, ref qMaxIns);
        }

        // 5) Lancer le calcul du débit de reprise moyen total des logements
        if (etude.Regle != Regle.APS2008) 
        {
            // DebitReprise also fills DebitRep1 to DebitRep3B and EtudeAquacosyResultat on the
            // study.
            qvRep = DebitReprise(etude);
        }
        else 
        {
            // Daily mean per dwelling, weighting 22 hours at minimum flow and 2 hours at peak. For
            // example, qMin 300, qMax 900 and 10 dwellings give (6600 + 1800) / 240 = 35.
            debitMoyen = (22 * qMin + 2 * qMax) / (24 * nbTotalBouche);
            _luaService.CalculDonneesAeraulix(etude.Regle, TypeAquacosy.L100, debitMoyen, etude.Domaine);
            // Under APS2008 the split recovery flows are set to 0 and QvRep stays 0.
            etude.Debits.DebitRep1 = 0.0;
            etude.Debits.DebitRep2 = 0.0;
            etude.Debits.DebitRep3A = 0.0;
            etude.Debits.DebitRep3B = 0.0;
        }

        // Mise à jour de l'étude.
        etude.Resultat = new EtudeResultat 
        {
            SmeaStandard = sommeDebitFlux
        };
        // These totals are what Rechercher and LanceRecherche later read from etude.Debits.
        // Resultat is replaced as a whole, so only SmeaStandard is set on it.
        etude.Debits.QvRep = qvRep;
        etude.Debits.QMax = qMax;
        etude.Debits.QMin = qMin;
        etude.Debits.QMinIns = qMinIns;
        etude.Debits.QMaxIns = qMaxIns;
        return 0;
    }

    /// <summary>
    /// Recherche des caissons.
    /// </summary>
    /// <returns>
    /// Liste des caissons trouvés.
    /// </returns>
    public List<EtudeCaisson> Rechercher(Etude etude)
    { 
        // Domaine tertiaire => Besoins de pointes.
        if (etude.Domaine == Domaine.Tertiaire)
        {
            // For tertiary studies the maximum flows are overwritten in place with the minimum
            // ones, so the search uses one flow for both limits.
            etude.Debits.QMax = etude.Debits.QMin;
            etude.Debits.QMaxIns = etude.Debits.QMinIns;
        }

        var qMin = etude.Debits.QMin;

        if (etude.Domaine == Domaine.Logements)
        {
            TypeLogement logementType = TypeLogement.T1;
            int nbSde = 0;
            int nbSdb = 0;
            int nbWc = 0;
            int nbSe = 0;
         
            if (etude.Logements.Count > 0)
            {
                // Only the first dwelling line shapes the housing search. T1 with no rooms is used
                // when the study has no dwellings.
                logementType = etude.Logements[0].TypeLogement;
                nbSde = etude.Logements[0].NbSalleDeBainWc;
                nbSdb = etude.Logements[0].NbSalleDeBain;
                nbWc = etude.Logements[0].NbWc;
                nbSe = etude.Logements[0].NbSalleEau;
            }
            
            // Toujours standard
            InfoLogement info = _luaService.GetInfo(etude.Regle, "", logementType, nbSdb, nbWc, nbSe, nbSde, etude.Domaine);
            
            // The stored minimum is the larger of the base flow and the recovery flow; for
            // example, debit 45 and Qvrep 60 give 60. These values replace what RealiseCalculs
            // stored for QMin, QMax and QvRep.
            qMin = Math.Max(info.debit, info.Qvrep);
            
            etude.Debits.QMin = qMin;
            etude.Debits.QMax = info.debitPointe;
            etude.Debits.QvRep = info.Qvrep;
            // Each split recovery flow is QvRep times its coefficient from the dwelling info.
            etude.Debits.DebitRep1 = etude.Debits.QvRep * info.cdep1;
            etude.Debits.DebitRep2 = etude.Debits.QvRep * info.cdep2;
            etude.Debits.DebitRep3A = etude.Debits.QvRep * info.cdep3a;
            etude.Debits.DebitRep3B = etude.Debits.QvRep * info.cdep3b;
        }
        
        // Results come back sorted by ascending RatioPuissanceDebit, including the units added
        // from HygrogeniusService.
        return LanceRecherche(etude).OrderBy(x => x.RatioPuissanceDebit).ToList();
    }
    
    /// <summary>
    /// Effectue une recherche de caissons correspondants aux paramètres de l'étude.
    /// </summary>
    /// <returns>
    /// Liste des caissons trouvés.
    /// </returns>
    private List<EtudeCaisson> LanceRecherche(Etude etude) 
    {
        // Tertiary double-flux studies return no unit.
        if (etude.Domaine == Domaine.Tertiaire && etude.TypeFlux == TypeFlux.DoubleFlux) 
        {
            return new List<EtudeCaisson>();
        }

        // Définition des valeurs utilisées pour la sélection de caissons.
        double rechercheQMin = etude.Debits.QMin;
        double rechercheQMax = etude.Debits.QMax;
        double rechercheQvRep = etude.Debits.QvRep;
        int recherchePress = etude.Debits.PressionExtraction;
        double rechercheQMinIns = etude.Debits.QMinIns;
        double rechercheQMaxIns = etude.Debits.QMaxIns;
        int recherchePressIns = etude.Debits.PressionInsufflation;
        double recherchefactK = 1.0;
        
        if (etude.Domaine == Domaine.Tertiaire) 
        {
            // For tertiary studies CrbBnr scales the four flows computed below. The factor is
            // reset to 1.0 before the call, so LanceCalculs receives already scaled flows and a
            // factor of 1.0.
            recherchefactK = etude.CrbBnr;
        }
          
        bool aquacosy = etude.Aquacosy;
        int rechercheAquacosyPression = 0;

        if (aquacosy) 
        {
            // With Aquacosy the computed pressure loss is added to the extraction pressure and is
            // also passed on separately.
            rechercheAquacosyPression = CalculePertesChargeAeraulix(etude);
            recherchePress += rechercheAquacosyPression;
        }

        string recherchelogementType = string.Empty;
        int recherchenbSde = 0;
        int recherchenbSdb = 0;
        int recherchenbWc = 0;
        int recherchenbSe = 0;

        // Housing search details come from the first dwelling line only. Other domains pass an
        // empty type and zero counts.
        if (etude.Domaine == Domaine.Logements && etude.Logements.Count > 0)
        {
            recherchelogementType = etude.Logements[0].TypeLogement.ToString();
            recherchenbSde = etude.Logements[0].NbSalleDeBainWc;
            recherchenbSdb = etude.Logements[0].NbSalleDeBain;
            recherchenbWc = etude.Logements[0].NbWc;
            recherchenbSe = etude.Logements[0].NbSalleEau;
        }

        int rechercheTFuite = GetTauxFuite(etude);
        
        if (etude.Domaine == Domaine.Tertiaire) 
        {
            // Tertiary studies search with a leak rate of 0 whatever GetTauxFuite returns.
            rechercheTFuite = 0;
        }
        
        double rechercheDebitMinIns = rechercheQMinIns * recherchefactK;
        double rechercheDebitMaxIns = rechercheQMaxIns * recherchefactK;
        int rechercheTauxEtancheiteIns = recherchePressIns;
        double rechercheDebitMin = rechercheQMin * recherchefactK;
        double rechercheDebitMax = rechercheQMax * recherchefactK;
        
        // Pression en Pa
        int rechercheTauxEtanchG = recherchePress;
        
        // The recovery flow QvRep is handed to LanceCalculs through rechercheAdpcPuissMotor.
        double rechercheAdpcPuissMotor = rechercheQvRep; 
        int rechercheAdpcSonoPAss = 0;
        string rechercheAqcMtMaintien = "";
        string rechercheAqcChangeDebit = "";
        string rechercheAqcElectroVanne = "";
        string rechercheAqcGaineFlexible = "";
        string rechercheModBasseConso = "";
        recherchefactK = 1.0;
        
        // Si les débits sont nuls on ne continue pas.
        if (rechercheDebitMin == 0.0 && rechercheDebitMax == 0.0 && rechercheDebitMinIns == 0.0 && rechercheDebitMaxIns == 0.0) 
        {
            // When all four scaled flows are 0, no search is run.
            return new List<EtudeCaisson>();
        }

        string segmentation = GetSegmentation(etude);
        
        // The positional call mixes computed values with fixed arguments: false flags, null, a
        // zero sound value and empty option strings. The argument order must match LanceCalculs
        // exactly.
        List<EtudeCaisson> list = _luaService.LanceCalculs(
            segmentation, rechercheDebitMin, rechercheDebitMax, rechercheTauxEtanchG, rechercheDebitMinIns, rechercheDebitMaxIns, 
            rechercheTauxEtancheiteIns, rechercheTFuite, etude.Regle, rechercheAdpcPuissMotor, rechercheAdpcSonoPAss, false, 
            false, false, null, recherchelogementType, recherchenbSdb, recherchenbWc, recherchenbSe, recherchenbSde, false, 
            rechercheAqcMtMaintien, rechercheAqcChangeDebit, rechercheAqcElectroVanne, rechercheAqcGaineFlexible, 
            rechercheModBasseConso, rechercheAquacosyPression, recherchefactK, etude.Debits.DebitRep1, etude.Debits.DebitRep2, 
            etude.Debits.DebitRep3A, etude.Debits.DebitRep3B);

        // Smea from RealiseCalculs is copied onto each LuaService result. The Hygrogenius units
        // appended next are left as returned.
        if (etude.Resultat != null)
        {
            foreach (var item in list)
            {
                item.Smea = etude.Resultat.SmeaStandard;
            }
        }

        var caissons = _hygrogeniusService.GetCaissons(etude);
        if (caissons != null && caissons.Any())
        {
            list.AddRange(caissons);
        }
        
        return list;
    }
  
    /// <summary>
    /// Retourne l'indicateur de segmentation relatif à un type d'étude.
    /// </summary>
    private string GetSegmentation(Etude etude) 
    {
        // The code is the Domaine number followed by 1 for simple flux or 2 for double flux; for
        // example, domain 1 with simple flux gives "11". Any other flux value adds no digit.
        string numSegmentation = ((int)etude.Domaine).ToString(); //Domaine = 1 pour logements, 2 et 3 pour tertiaires

        switch (etude.TypeFlux) 
        {
            case TypeFlux.SimpleFlux:
                numSegmentation += "1";
                break;
            case TypeFlux.DoubleFlux:
                numSegmentation += "2";
                break;
        }
        
        // An Aquacosy study whose code starts with '1' becomes "13", replacing the flux digit.
        if (etude.Aquacosy && numSegmentation[0] == '1')
        {
            numSegmentation = "13";
        }

        return numSegmentation;
    }

    /// <summary>
    /// Retourne les pertes de charge AERAULIX en fonction du batiement des logements.
    /// </summary>
    private int CalculePertesChargeAeraulix(Etude etude) 
    {
        // Keeps the largest loss over all dwelling lines; a study without dwellings gives 0.
        double currentPertesCharges = 0;
        foreach (Logement logement in etude.Logements) 
        {
            int debitMax = CalculeDebitMax(etude, logement) + logement.NbSalleEau * 5;
            // The loss is quadratic in the dwelling's maximum flow plus 5 per NbSalleEau room. For
            // debitMax 100 it is 3.849 + 5.25892 + 0.6903298 = 9.798, rounded up to 10 on return.
            double pdC = 0.0003849 * Math.Pow(debitMax, 2D) + 0.0525892 * debitMax + 0.6903298;
            if (pdC > currentPertesCharges) 
            {
                currentPertesCharges = pdC;
            }
        }
        
        return (int)Math.Ceiling(currentPertesCharges);
    }

    /// <summary>
    /// Retourne le débit maxi d'un logement en fonction des bouches installées.
    /// </summary>
    private int CalculeDebitMax(Etude etude, Logement logement) 
    {
        // Dans le cas des logements uniquement bouche extraction   
        TypeFlux type = TypeFlux.SimpleFlux;

        double puissanceMotor = 0.0; // unused
        double qmini = 0.0; // unused
        double qmaxi = 0.0;
        string nomBouche = logement.Code;

        // Always uses extraction outlets with a 1.0 addition, whatever the study's flux. A room
        // without a matching outlet adds nothing.
        _luaService.GetInfoBouche(type, etude.Regle, nomBouche, 0, etude.Domaine, false)?.calcule(
            1.0, ref qmaxi, ref qmini, ref puissanceMotor);

        // Each outlet maximum is truncated to an int before being summed, so 29.9 counts as 29.
        int debitMax = (int)qmaxi;

        if (logement.NbSalleDeBainWc > 0) 
        {
            for (int i = 0; i < logement.NbSalleDeBainWc; i++) 
            {
                bool virtualSlot = false;
                if (i > 0) 
                {
                    virtualSlot = true;
                }

                // qmaxi is reset before each lookup, so a room without an outlet adds 0 rather
                // than the previous value.
                qmaxi = 0.0;
                _luaService.GetInfoBouche(type, etude.Regle, nomBouche, 4, etude.Domaine, virtualSlot)?.calcule(
                    1.0, ref qmaxi, ref qmini, ref puissanceMotor);

                debitMax += (int)qmaxi;
            }
        }

        if (logement.NbSalleDeBain > 0) 
        {
            for (int j = 0; j < logement.NbSalleDeBain; j++) 
            {
                bool virtualSlot2 = false;
                if (j > 0) 
                {
                    virtualSlot2 = true;
                }

                qmaxi = 0.0;
                _luaService.GetInfoBouche(type, etude.Regle, nomBouche, 1, etude.Domaine, virtualSlot2)?.calcule(
                    1.0, ref qmaxi, ref qmini, ref puissanceMotor);

                debitMax += (int)qmaxi;
            }
        }

        if (logement.NbWc > 0) 
        {
            for (int k = 0; k < logement.NbWc; k++) 
            {
                bool virtualSlot3 = false;
                if (k > 0) 
                {
                    virtualSlot3 = true;
                }

                qmaxi = 0.0;
                _luaService.GetInfoBouche(type, etude.Regle, nomBouche, 2, etude.Domaine, virtualSlot3)?.calcule(
                    1.0, ref qmaxi, ref qmini, ref puissanceMotor);

                debitMax += (int)qmaxi;
            }
        }

        if (logement.NbSalleEau > 0) 
        {
            qmaxi = 0.0;
            _luaService.GetInfoBouche(type, etude.Regle, nomBouche, 3, etude.Domaine, false)?.calcule(
                1.0, ref qmaxi, ref qmini, ref puissanceMotor);

            // The NbSalleEau maximum is looked up once, truncated, then multiplied by the room
            // count.
            debitMax += (int)qmaxi * logement.NbSalleEau;
        }

        return debitMax;
    }

    /// <summary>
    /// Dwellings with an empty code are not checked, and a study without dwellings passes. Any
    /// other dwelling needs a kitchen outlet, looked up through IsConfigurationCorrecte.
    /// </summary>
    private bool IsBatimentCorrect(Etude etude)
    {
        foreach (var logement in etude.Logements)
        {
            if (!string.IsNullOrEmpty(logement.Code) && !this.IsConfigurationCorrecte(logement, etude))
            {
                return false;
            }
        }

        return true;
    }

    private bool IsConfigurationCorrecte(Logement logement, Etude etude)
    {
        return _luaService.GetInfoBouche(etude.TypeFlux, etude.Regle, logement.Code, 0, etude.Domaine, false) != null;
    }

    /// <summary>
    /// Builds the product reference for one outlet. APS2008 keeps the name as is. Otherwise a few
    /// listed names map to an empty reference, and the rest may get a suffix from the study's
    /// outlet type.
    /// </summary>
    private string GetReference(Regle regle, int typeBouche, string nom, Etude etude) 
    {
        if (regle == Regle.APS2008) 
        {
            return nom;
        }

        // Names are compared in upper case without spaces, so "be 15j" becomes "BE15J" and yields
        // "".
        string nomNormalise = nom.ToUpper().Replace(" ", "");
        if (nomNormalise == "BH/10/45/45I" || nomNormalise == "BE15J" || nomNormalise == "BE30J" || nomNormalise == "BN30") {
            return "";
        }

        string suffixe = string.Empty;
        // Kinds 1 and 3 get no suffix, and kind 4 has no case, so it keeps the empty suffix. For
        // example, a WC outlet named "X" with TypeBoucheWc "Electrique" gives "X E".
        switch (typeBouche) 
        {
            case 0:
                suffixe = GetSuffixeBouche(
                    etude.TypeBoucheCuisine);
                break;
            case 1:
                suffixe = "";
                break;
            case 2:
                suffixe = GetSuffixeBouche(
                    etude.TypeBoucheWc);
                break;
            case 3:
                suffixe = "";
                break;
        }

        return nom + suffixe;
    }
    
    /// <summary>
    /// "Manuelle" and any unknown label give no suffix. Two labels map to " BT" and two to " I".
    /// </summary>
    private static string GetSuffixeBouche(string typeBouche)
    {
        return typeBouche switch 
        {
            "Manuelle" => "",
            "Electrique" => " E",
            "Optique BT" => " BT",
            "Optique à piles" => " I",
            "Elec 12V(BT)" => " BT",
            "A pile (hygro)" => " I",
            _ => "",
        };
    }

    /// <summary>
    /// Exact, case-sensitive comparison with "Manuelle".
    /// </summary>
    private bool IsBoucheCuisineManuelle(Etude etude)
    {
        return etude.TypeBoucheCuisine == "Manuelle";
    }
    
    /// <summary>
    /// Calcul a flux double
    /// </summary>
    /// <returns>le débit total de reprise moyen des logements</returns>
    private double DebitReprise(Etude etude) 
    {
        //Debit reprise pour les systèmes A flux double
        //Calcul du débit des logements
        string produit = "";
        double debitReprise = 0.0;
        int count = 0;
        // The split recovery fields are reset first because the loop adds to them.
        etude.Debits.DebitRep1 = 0.0;
        etude.Debits.DebitRep2 = 0.0;
        etude.Debits.DebitRep3A = 0.0;
        etude.Debits.DebitRep3B = 0.0;

        double debitForctClima100 = 0.0;
        int qteForctClima100 = 0;
        double debitForctClima200 = 0.0;
        int qteForctClima200 = 0;

        double uaAquacosy100 = 0.0;
        double copAquacosy100 = 0.0;
        double paAquacosy100 = 0.0;
        
        double uaAquacosy200 = 0.0;
        double copAquacosy200 = 0.0;
        double paAquacosy200 = 0.0;

        foreach (Logement currentLogement in etude.Logements) 
        { 
            InfoLogement info = _luaService.GetInfo(etude.Regle, produit, currentLogement.TypeLogement, currentLogement.NbSalleDeBain, currentLogement.NbWc, currentLogement.NbSalleEau, currentLogement.NbSalleDeBainWc, etude.Domaine);
            
            if (etude.Regle == Regle.APS2008) 
            {
                // Under APS2008 the base flow info.debit is summed instead, and the split fields
                // stay 0.
                debitReprise += info.debit * currentLogement.Quantite;
            }
            else 
            {
                debitReprise += info.Qvrep * currentLogement.Quantite;
                // Each split flow is Qvrep × Quantite × its coefficient, summed over dwelling
                // lines.
                etude.Debits.DebitRep1 += info.Qvrep * currentLogement.Quantite * info.cdep1;
                etude.Debits.DebitRep2 += info.Qvrep * currentLogement.Quantite * info.cdep2;
                etude.Debits.DebitRep3A += info.Qvrep * currentLogement.Quantite * info.cdep3a;
                etude.Debits.DebitRep3B += info.Qvrep * currentLogement.Quantite * info.cdep3b;
            }
            
            count += currentLogement.Quantite;

            if (etude.Aquacosy) 
            {
                // The last argument is "2" for Hotellerie, "1" for Logements and empty for other
                // domains.
                List<InfoAquacosy> infosAquacosy = _luaService.InfoAquacosy(
                    etude.Regle, string.Empty, currentLogement.TypeLogement, currentLogement.NbSalleDeBain, currentLogement.NbWc, currentLogement.NbSalleEau, currentLogement.NbSalleDeBainWc, etude.Domaine, 
                    etude.Domaine == Domaine.Hotellerie ? "2" : etude.Domaine == Domaine.Logements ? "1" : string.Empty);
                
                foreach (InfoAquacosy aquacosy in infosAquacosy) 
                {
                    // Only entries matching the dwelling's own TypeAquacosy count. L100 goes to
                    // the first totals and any other type to the L200 totals.
                    if (aquacosy.aqua == currentLogement.TypeAquacosy) 
                    {
                        if (currentLogement.TypeAquacosy == TypeAquacosy.L100) 
                        {
                            debitForctClima100 += aquacosy.debit * currentLogement.Quantite;
                            qteForctClima100 += currentLogement.Quantite;
                            continue;
                        }
                        debitForctClima200 += aquacosy.debit * currentLogement.Quantite;
                        qteForctClima200 += currentLogement.Quantite;
                    }
                }
            }
        }
        
        // En aquacosy
        if (qteForctClima100 > 0) 
        {
            // Quantity-weighted mean forced flow, which feeds CalculDonneesAeraulix. For example,
            // 3 dwellings at 30 and 1 at 45 give (90 + 45) / 4 = 33.75.
            debitForctClima100 /= qteForctClima100;
            InfoAquacosy infoAquacosy = _luaService.CalculDonneesAeraulix(etude.Regle, TypeAquacosy.L100, debitForctClima100, etude.Domaine);
            uaAquacosy100 = infoAquacosy.ua;
            copAquacosy100 = infoAquacosy.cop;
            paAquacosy100 = infoAquacosy.pabs;
        }

        // En aquacosy hydraulique.
        if (qteForctClima200 > 0) 
        {
            debitForctClima200 /= qteForctClima200;
            InfoAquacosy infoAquacosy2 = _luaService.CalculDonneesAeraulix(etude.Regle, TypeAquacosy.L200, debitForctClima200, etude.Domaine);   
            uaAquacosy200 = infoAquacosy2.ua;
            copAquacosy200 = infoAquacosy2.cop;
            paAquacosy200 = infoAquacosy2.pabs;
        }
        
        // With Aquacosy on but no dwelling matching a type, the result is still created, holding
        // zeros for that type.
        if (etude.Aquacosy) 
        {
            etude.EtudeAquacosyResultat = new EtudeAquacosyResultat 
            {
                QvRepMoy100 = debitForctClima100,
                CopAquacosy100 = copAquacosy100,
                UaAquacosy100 = uaAquacosy100,
                PabsAquacosy100 = paAquacosy100,
                QvRepMoy200 = debitForctClima200,
                CopAquacosy200 = copAquacosy200,
                UaAquacosy200 = uaAquacosy200,
                PabsAquacosy200 = paAquacosy200
            };
        }
        else 
        {
            etude.EtudeAquacosyResultat = null;
        }

        return debitReprise;
    }
    
    /// <summary>
    /// Récupérer les infos d'insufflation.
    /// </summary>
    private void CalculeDebitInsufflation(Etude etude, ref double qMinIns, ref double qMaxIns) 
    {
        // Adds to the values passed in, so they must start at 0. Each dwelling adds its
        // insufflation outlet's qvMin and qvMax times Quantite.
        foreach (var currentLogement in etude.Logements)
        {
            string nomBouche = currentLogement.Code;
            var boucheInsufflation = _luaService.GetBoucheInsufflation(etude.TypeFlux, etude.Regle, nomBouche, etude.Domaine);

            if (nomBouche != null)
            {
                qMinIns += boucheInsufflation.qvMin * currentLogement.Quantite;
                qMaxIns += boucheInsufflation.qvMax * currentLogement.Quantite;
            }
        }
    }
    
    /// <summary>
    /// Leak rate used by the search: 12 for housing, 5 for other domains with a non-default sealing
    /// type, 12 otherwise. LanceRecherche then forces tertiary studies to 0.
    /// </summary>
    private int GetTauxFuite(Etude etude) 
    {
        if (etude.Domaine == Domaine.Logements) 
        {
            return 12;
        }

        if (etude.TypeEtancheite != TypeEtancheite.Defaut) 
        {
            return 5;
        }
        
        return 12;
    }
}
