/*
 * Builds three caissons, one per network, for a Tertiaire, simple-flux, hygro study, reading from
 * the static HygrogeniusData tables. GetCaissons picks the ATEC row that matches the study's first
 * logement. CalculQvRep and GetSmea then add contributions for the humid rooms that exceed what
 * that ATEC describes, and GetBouchesHumidesHorsDescription lists those rooms. Powers come from a
 * separate table keyed by the logement's FullCode. The rule selects the A tables or columns for
 * HygroA and the B ones for every other rule.
 */
using System.Collections.Generic;
using System.Linq;
using DalsaTia.Models;
using DalsaTia.Models.Data;
using DalsaTia.Services.Data;
using SoltaRix;

namespace DalsaTia.Services
{
public class HygrogeniusService
	{
    /// <summary>
    /// Returns an empty list when the study is out of scope or no ATEC row matches. Returns null
    /// when the study has no logement or its logement has no power row. Only the first logement of
    /// the study is used.
    /// </summary>
    public List<EtudeCaisson> GetCaissons(Etude etude)
    {
        var caissons = new List<EtudeCaisson>();
        // Only Tertiaire studies in simple flux with a non-VMC rule go further; anything else
        // yields no caissons.
        if (etude.Domaine != Domaine.Tertiaire
            || etude.TypeFlux != TypeFlux.SimpleFlux
            || etude.Regle == Regle.VMC)
        {
            return caissons;
        }
        // Aquacosy studies are excluded here as well.
        if (etude.TypeFlux != TypeFlux.SimpleFlux
            || etude.Aquacosy)
        {
            return caissons;
        }

        var logement = etude.Logements.FirstOrDefault();
        if (logement == null) { return null; }

        var atec = GetAtec(etude, logement);
        if (atec == null) { return caissons; }

        double QvRep = CalculQvRep(atec, logement, etude);
        double cdep = atec.Cdep;
        // The ATEC's Cdep scales the flow, e.g. QvRep 120 with Cdep 1.1 gives 132, and every
        // caisson gets that value.
        double QvRepCaisson = QvRep * cdep;
        var puissanceItem = GetPuissance(etude.Regle, logement);
        if (puissanceItem == null) { return null; }

        double smea = GetSmea(etude, logement, atec);
        // Creates networks 1 to 3, which share flow, Cdep and Smea and differ only in power and
        // labels.
        for (int i = 1; i <= 3; i++)
        {
            var res = new EtudeCaisson
            {
                QvRep = QvRepCaisson,
                CdepCaisson = cdep.ToString(),
                Code = HygrogeniusData.CodeCaisson.ToString(),
                Nom = $"{HygrogeniusData.LibelleCaisson} - réseau {i}",
                Reseau = $"Réseau {i}"
            };
            // Any index other than 1 or 2 takes the third network's power.
            res.PuissanceBase = i switch
            {
                1 => puissanceItem.PuissanceReseau1,
                2 => puissanceItem.PuissanceReseau2,
                _ => puissanceItem.PuissanceReseau3,
            };
            res.PuissancePointe = res.PuissanceBase;
            // Base and pointe are equal, so the ratio is the network power divided by the scaled
            // flow.
            res.RatioPuissanceDebit = res.PuissanceBase / res.QvRep;

            res.Smea = smea;

            caissons.Add(res);
        }
        return caissons;
    }

    /// <summary>
    /// The first row whose IsLogementValid accepts the logement is returned, or null if none does.
    /// </summary>
    private HygrogeniusAtecModel GetAtec(Etude etude, Logement logement)
    {
        var atecs = etude.Regle == Regle.HygroA
            ? HygrogeniusData.AtecHygroA : HygrogeniusData.AtecHygroB;

        return atecs.FirstOrDefault(x => x.IsLogementValid(logement));
    }

    /// <summary>
    /// Starts from the ATEC's base flow and adds the table flow of each extra bathroom, bathroom-WC
    /// and WC bouche. It then adds a fixed flow for each salle d'eau beyond the ATEC description.
    /// </summary>
    private double CalculQvRep(HygrogeniusAtecModel atec, Logement logement, Etude etude)
    {
        double qvRep = atec.QvRep;

        // Bouches génériques
        var bouches = GetBouchesHumidesHorsDescription(logement, atec, false);
        foreach (string bouche in bouches)
        {
            qvRep += GetQvRep(etude.Regle, bouche);
        }

        // SdE: on lit la partie QvRep dans la ligne de SdB
        int debit = logement.TypeLogement == TypeLogement.T6
            && logement.NbSalleDeBain == 1
            && logement.NbWc == 1
            && logement.NbSalleEau == 1 ? 10 : 5;

        // E.g. 2 salles d'eau against a description of 1 adds 1 × 5.
        int qteSdE = logement.NbSalleEau - atec.DescriptionSde;
        qvRep += qteSdE * debit;
        return qvRep;
    }

    /// <summary>
    /// Codes missing from BoucheQvRepModel contribute 0 rather than failing.
    /// </summary>
    private double GetQvRep(Regle regle, string bouche)
    {
        var bouc = HygrogeniusData.BoucheQvRepModel.FirstOrDefault(x => x.Code == bouche);
        if (bouc == null) { return 0.0; }
        return regle == Regle.HygroA ? bouc.QvRepHygroA : bouc.QvRepHygroB;
    }

    /// <summary>
    /// Matches FullCode exactly and returns null when no row matches, which makes GetCaissons
    /// return null.
    /// </summary>
    private HygrogeniusPuissanceModel GetPuissance(Regle regle, Logement logement)
    {
        var puissances = regle == Regle.HygroA ?
            HygrogeniusData.PuissanceHygroA :
            HygrogeniusData.PuissanceHygroB;

        var logementCode = logement.FullCode;
        HygrogeniusPuissanceModel puissance = puissances.FirstOrDefault(x => x.LogementCode == logementCode);

        return puissance;
    }

    /// <summary>
    /// Only HygroB adds per-bouche Smea, and it includes salles d'eau. First throws if a bouche
    /// code has no SmeaHygroB row.
    /// </summary>
    private double GetSmea(Etude etude, Logement logement, HygrogeniusAtecModel atec)
    {
        var smea = atec.Smea;
        if (etude.Regle == Regle.HygroB)
        {
            var bouches = GetBouchesHumidesHorsDescription(logement, atec, true);
            foreach (string boucheCode in bouches)
            {
                var smeaBouche = HygrogeniusData.SmeaHygroB.First(x => x.Code == boucheCode);
                smea += smeaBouche.Smea;
            }
        }

        return smea;
    }

    /// <summary>
    /// Each loop runs from the count the ATEC already describes up to the logement's count, so only
    /// extra rooms yield codes. Index 0 takes the main bouche, 1 the secondary one and 2 or more
    /// the Sup one. E.g. DescriptionSdb 1 with 3 bathrooms gives SdbSecondaire then SdbSup, and a
    /// count at or below the description adds nothing.
    /// </summary>
    private List<string> GetBouchesHumidesHorsDescription(Logement logement, HygrogeniusAtecModel atec, bool avecSde)
    {
        var boucheCodes = new List<string>();
        // SdB
        for (int i = atec.DescriptionSdb; i < (logement.NbSalleDeBain); i++)
        {

            if (i < 1)
            {
                boucheCodes.Add(atec.Sdb);
            }
            else if (i < 2)
            {
                boucheCodes.Add(atec.SdbSecondaire);
            }
            else
            {
                boucheCodes.Add(atec.SdbSup);
            }
        }

        // SdBWC
        for (int i = atec.DescriptionSdbWc; i < (logement.NbSalleDeBainWc); i++)
        {
            if (i < 1)
            {
                boucheCodes.Add(atec.SdbWc);
            }
            else if (i < 2)
            {
                boucheCodes.Add(atec.SdbWcSecondaire);
            }
            else
            {
                boucheCodes.Add(atec.SdbWcSup);
            }
        }

        // WC
        for (int i = atec.DescriptionWc; i < (logement.NbWc); i++)
        {
            if (i < 1)
            {
                boucheCodes.Add(atec.Wc);
            }
            else
            {
                boucheCodes.Add(atec.WcSup);
            }
        }


        // SdE
        if (avecSde)
        {
            for (int i = atec.DescriptionSde; i < (logement.NbSalleEau); i++)
            {
                if (i < 1)
                {
                    boucheCodes.Add(atec.Sde);
                }
                else
                {
                    boucheCodes.Add(atec.SdeSup);
                }
            }
        }
        return boucheCodes;
    }
}
}
