/*
 * Supplies the building-type-specific figures for this typology by overriding the
 * Typologie_Tertiaire members. The constructor fills two inherited tables, m_C1 and m_EIref, keyed
 * by the name of each Locaux_Enseignement_Primaire value, and getC1 and getEiref read them back
 * for a lighting record. The other overrides return fixed constants, or pick a value by altitude
 * class, weather-zone string, exterior-constraint category, surface or network CO2 content.
 * Unknown enum values or zone strings make the lookup methods throw InputDataException rather than
 * return a default.
 */
using System;

namespace RE2020.Services.Typologie
{
  class Typologie_Primaire : Typologie_Tertiaire
  {
    public Typologie_Primaire()   : base ()
    {
      // One variable is reused for every room kind, and each key is its ToString() text, the same
      // text getC1 and getEiref build from the lighting record, so only kinds registered here can
      // be found later.
      E_Locaux_Enseignement_Primaire      Enseignement = E_Locaux_Enseignement_Primaire.Salle_De_Classe;

      // Each C1 array holds five factors indexed by (int)Gest_Ecl in getC1, so that cast must land
      // in 0..4; for a classroom, index 2 gives 0.90.
      m_C1[Enseignement.ToString ()] = new [] {1.0, 0.95, 0.90, 0.85, 0.75};
      // Each room kind's reference value goes into m_EIref under the same key as its C1 array, so
      // both lookups use one key.
      m_EIref[Enseignement.ToString ()] = 300.0;

      Enseignement = E_Locaux_Enseignement_Primaire.Bureau;
      m_C1[Enseignement.ToString ()] = new [] {1.0, 0.90, 0.85, 0.80, 0.70};
      m_EIref[Enseignement.ToString ()] = 500.0;

      Enseignement = E_Locaux_Enseignement_Primaire.Salle_De_Reunion;
      m_C1[Enseignement.ToString ()] = new [] {1.0, 0.80, 0.75, 0.70, 0.60};
      m_EIref[Enseignement.ToString ()] = 300.0;

      Enseignement = E_Locaux_Enseignement_Primaire.Salle_De_Repos;
      m_C1[Enseignement.ToString ()] = new [] {1.0, 0.80, 0.75, 0.70, 0.60};
      m_EIref[Enseignement.ToString ()] = 300.0;

      Enseignement = E_Locaux_Enseignement_Primaire.Circulation_Accueil;
      m_C1[Enseignement.ToString ()] = new [] {1.0, 0.60, 0.55, 0.50, 0.40};
      m_EIref[Enseignement.ToString ()] = 100.0;

      Enseignement = E_Locaux_Enseignement_Primaire.Sanitaire_Vestiaires;
      m_C1[Enseignement.ToString ()] = new [] {1.0, 0.70, 0.65, 0.60, 0.50};
      m_EIref[Enseignement.ToString ()] = 200.0;
    }

    /// <summary>
    /// A new three-element array is built on each call, so a caller that changes it does not affect
    /// later calls.
    /// </summary>
    public override double[] GetM_Bilan ()
    {
      return new double[]{0.9, 0.8, 0.8};
    }

    /// <summary>
    /// The group data is ignored; every group of this type gets 20.0.
    /// </summary>
    public override double GetProdEnR_Ref3(RT_Data_Groupe aRT_Data_Groupe)
    {
      return 20.0;
    }

    /// <summary>
    /// The incoming flag is ignored and the result is always false.
    /// </summary>
    public override bool getDelta_trav_surv(bool aDelta_Trav)
    {
      return false;
    }

    public override double getC1(RT_Data_Eclairage aRTLocal)
    {
      // The room kind picks the five-factor array and the lighting-management value picks the
      // entry, e.g. Bureau with Gest_Ecl cast to 4 gives 0.70.
      return ((double[])m_C1[aRTLocal.Locaux_Enseignement_Primaire.ToString ()])[(int)aRTLocal.Gest_Ecl];
    }

    public override double getEiref(RT_Data_Eclairage aRTLocal)
    {
      // The stored value is boxed, so it is unboxed to double; it comes from the entry the
      // constructor set for that room kind.
      return (double)m_EIref[aRTLocal.Locaux_Enseignement_Primaire.ToString ()];
    }

    public override double Get_Nb_Bouchon ()
    {
      return 2.0;
    }

    /// <summary>
    /// The usage argument is ignored, so all usages share 68.0.
    /// </summary>
    public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
    {
      return 68.0;
    }

    public override double GetM_BGeo (string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
    {
      // The altitude class is checked first, then the zone string. Zone matching is exact and
      // case-sensitive, so a zone outside the eight listed throws instead of defaulting.
      if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus) //(Alt <= 400)
      {
        if (aZoneMeteo == "H3")
        {
          return 0.50;
        }
        else if (aZoneMeteo == "H2B")
        {
          return 0;
        }
        else if (aZoneMeteo == "H2A")
        {
          // A negative modulation is returned as-is; at low altitude only H2A goes below zero.
          return -0.10;
        }
        else if (aZoneMeteo == "H2C")
        {
          return 0.05;
        }
        else if (aZoneMeteo == "H1B")
        {
          return 0.20;
        }
        else if (aZoneMeteo == "H1C")
        {
          return 0.25;
        }
        else if (aZoneMeteo == "H1A")
        {
          return 0.10;
        }
        else if (aZoneMeteo == "H2D")
        {
          return 0.50;
        }
        else
          throw new InputDataException("Zone météo inconnue");
      }
      else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus) //(400 < Alt <= 800)
      {
        // Same eight zones as the low-altitude branch, with a separate set of values for 400 to
        // 800 m.
        if (aZoneMeteo == "H3")
        {
          return 0.25;
        }
        else if (aZoneMeteo == "H2B")
        {
          return 0.10;
        }
        else if (aZoneMeteo == "H2A")
        {
          return 0.05;
        }
        else if (aZoneMeteo == "H2C")
        {
          return 0;
        }
        else if (aZoneMeteo == "H1B")
        {
          return 0.30;
        }
        else if (aZoneMeteo == "H1C")
        {
          return 0.25;
        }
        else if (aZoneMeteo == "H1A")
        {
          return 0.25;
        }
        else if (aZoneMeteo == "H2D")
        {
          return 0.35;
        }
        else
          throw new InputDataException("Zone météo inconnue");
      }
      else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m) // (Alt > 800)
      {
        // Above 800 m the values are mostly higher than at lower altitude, though H3 and H2D fall
        // here.
        if (aZoneMeteo == "H3")
        {
          return 0.20;
        }
        else if (aZoneMeteo == "H2B")
        {
          return 0.35;
        }
        else if (aZoneMeteo == "H2A")
        {
          return 0.30;
        }
        else if (aZoneMeteo == "H2C")
        {
          return 0.20;
        }
        else if (aZoneMeteo == "H1B")
        {
          return 0.45;
        }
        else if (aZoneMeteo == "H1C")
        {
          return 0.40;
        }
        else if (aZoneMeteo == "H1A")
        {
          return 0.45;
        }
        else if (aZoneMeteo == "H2D")
        {
          return 0.30;
        }
        else
          throw new InputDataException("Zone météo inconnue");
      }
      else
        throw new InputDataException("Classe d'altitude inconnue");

    }

    public override double GetM_BCombles (double aSREF_Groupe, RT_Usage aRT_Usage, double aS_combles)
    {
      return 0;
    }

    public override double GetM_BSurf_moy (double aBbio_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage, DateTime date_depot_PC)
    {
      return 0;
    }

    public override double GetM_BSurf_tot (double aBbio_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC)
    {
      // Below 1000 the bonus shrinks linearly and is divided by aBbio_MaxMoyen. With a maximum of
      // 68 and 200 m², (35 - 10) / 68 ≈ 0.368. Both formulas give 10 / aBbio_MaxMoyen at 500 and
      // the second reaches 0 at 1000, so the curve has no jump.
      if (aSREF_Batiment_usage_zone <= 500)
      {
        return (35 - 0.05 * aSREF_Batiment_usage_zone) / aBbio_MaxMoyen;
      }
      else if (aSREF_Batiment_usage_zone > 500 && aSREF_Batiment_usage_zone <= 1000)
      {
        return (20 - 0.02 * aSREF_Batiment_usage_zone) / aBbio_MaxMoyen;
      }
      // (SUsage > 1000) pas de bonus
      return 0;
    }

    public override double GetM_BBruit(string aZoneMeteo,
                                               RT_Niveau_Exposition_Bruit Exp_BR_Groupe,
                                               RT_Usage aRT_Usage, E_Categorie_CE Categorie_CE)
    {
      return 0;
    }

    public override double GetM_BHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
    {
      return 0;
    }

    public override double GetM_BAlt (E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
    {
      // The category argument is ignored; only the three altitude classes are accepted.
      if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus) // (Alt <= 400m)
      {
        return 0;
      }
      else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus) //(400 < Alt <= 800)
      {
        return 0.1;
      }
      else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m) // (Alt > 800)
      {
        return 0.2;
      }
      else
        throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
    }

    public override double Get_DH_max (string aZoneMeteo, double aSmoy_logement, E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage, RT_Oui_Non Is_Surelevation_Clim)
    {
      // Category 1 gets 900 unless it is air-conditioned in H3 or H2D. That case falls to the next
      // branch and gets 1800. Category 2 gets 2200 whatever its other inputs are. Any other
      // category throws, and so does category 1 with an Is_climatise value other than Oui or Non.
      // The surface, usage and raised-floor arguments are ignored.
      if (((categorie_1_2_groupe == E_Categorie_CE.Categorie_1) && (Is_climatise == RT_Oui_Non.Non))
         || ((categorie_1_2_groupe == E_Categorie_CE.Categorie_1) && (Is_climatise == RT_Oui_Non.Oui) && (aZoneMeteo != "H3" && aZoneMeteo != "H2D") ))
      {
        return 900;
      }
      else if ((categorie_1_2_groupe == E_Categorie_CE.Categorie_1) && (Is_climatise == RT_Oui_Non.Oui))
      {
        if (aZoneMeteo == "H3" || aZoneMeteo == "H2D")
        {
          return 1800;
        }
      }
      else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_2)
      {
        return 2200;
      }
      throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue ou ne correspond pas à cette typologie de bâtiment");
    }


    /// <summary>
    /// Both this and GetCep_nr_MaxMoyen ignore the usage and return one value for the whole
    /// typology.
    /// </summary>
    public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
    {
      return 72.0;
    }

    public override double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
    {
      return 65.0;
    }

    public override double GetM_CType (E_Categorie_CE aE_Categorie_Ce)
    {
      // Categories 2 and 3 share 2.8; an unset or other category throws.
      if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
      {
        return 2.0;
      }
      else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_2)
      {
        return 2.8;
      }
      else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_3)
      {
        return 2.8;
      }
      // Si aucune des conditions précedente est remplie
      throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2/CE3 pour le calcul du MCtype maximum moyen.");
    }

    public override double GetM_CGeo (string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage, DateTime date_depot_PC)
    {
      // Same altitude-then-zone selection as GetM_BGeo but with its own values. The filing date is
      // ignored, and unknown zones or altitude classes throw.
      if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus) //(Alt <= 400)
      {
        if (aZoneMeteo == "H3")
        {
          return 0.30;
        }
        else if (aZoneMeteo == "H2B")
        {
          return 0;
        }
        else if (aZoneMeteo == "H2A")
        {
          return -0.05;
        }
        else if (aZoneMeteo == "H2C")
        {
          return -0.05;
        }
        else if (aZoneMeteo == "H1B")
        {
          return 0.15;
        }
        else if (aZoneMeteo == "H1C")
        {
          return 0.10;
        }
        else if (aZoneMeteo == "H1A")
        {
          return 0.05;
        }
        else if (aZoneMeteo == "H2D")
        {
          return 0.40;
        }
        else
          throw new InputDataException("Zone météo inconnue");
      }
      else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus) //(400 < Alt <= 800)
      {
        if (aZoneMeteo == "H3")
        {
          return 0.10;
        }
        else if (aZoneMeteo == "H2B")
        {
          return 0.20;
        }
        else if (aZoneMeteo == "H2A")
        {
          return 0.15;
        }
        else if (aZoneMeteo == "H2C")
        {
          return 0.10;
        }
        else if (aZoneMeteo == "H1B")
        {
          return 0.30;
        }
        else if (aZoneMeteo == "H1C")
        {
          return 0.30;
        }
        else if (aZoneMeteo == "H1A")
        {
          return 0.30;
        }
        else if (aZoneMeteo == "H2D")
        {
          return 0.30;
        }
        else
          throw new InputDataException("Zone météo inconnue");
      }
      else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m) //(Alt > 800)
      {
        if (aZoneMeteo == "H3")
        {
          return 0.15;
        }
        else if (aZoneMeteo == "H2B")
        {
          return 0.50;
        }
        else if (aZoneMeteo == "H2A")
        {
          return 0.45;
        }
        else if (aZoneMeteo == "H2C")
        {
          return 0.35;
        }
        else if (aZoneMeteo == "H1B")
        {
          return 0.60;
        }
        else if (aZoneMeteo == "H1C")
        {
          return 0.60;
        }
        else if (aZoneMeteo == "H1A")
        {
          return 0.60;
        }
        else if (aZoneMeteo == "H2D")
        {
          return 0.35;
        }
        else
          throw new InputDataException("Zone météo inconnue");
      }
      else
        throw new InputDataException("Classe d'altitude inconnue");
    }

    /// <summary>
    /// Returns the same three values as GetM_BAlt; the category is ignored.
    /// </summary>
    public override double GetM_CAlt (E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
    {
      if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus) //(Alt <= 400m)
      {
        return 0;
      }
      else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus) //(400 < Alt <= 800)
      {
        return 0.1;
      }
      else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m) //(Alt > 800)
      {
        return 0.2;
      }
      else
        throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
    }

    public override double GetM_CCombles (double aSREF_Groupe, double aS_combles, RT_Usage aRT_Usage)
    {
      return 0;
    }

    public override double GetM_CSurf_moy (double aCep_nr_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage)
    {
      return 0;
    }

    public override double GetM_CSurf_tot (double aCep_nr_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC, RT_TypesReseauUrbain aType_Reseau, RT_Oui_Non aIs_Reseau_Classe)
    {
      // With a maximum of 65 and 100 m², (12.5 - 2.5) / 65 ≈ 0.154. At 500 the formula already
      // reaches 0, matching the else branch. The network type, classification flag and date are
      // ignored.
      if (aSREF_Batiment_usage_zone <= 500)
      {
        return (12.5 - 0.025 * aSREF_Batiment_usage_zone) / aCep_nr_MaxMoyen;
      }
      else
      {
        return 0;
      }
    }

    public override double GetM_CCat (string aZoneMeteo, E_Categorie_CE aE_Categorie_CE, RT_Usage aRT_Usage)
    {
      // Only category 2 gets 0.05; every other category, including an unset one, gets 0 and
      // nothing is thrown.
      if (aE_Categorie_CE == E_Categorie_CE.Categorie_2)
      {
        return 0.05;
      }
      else
      {
        return 0;
      }
    }

    public override double GetM_CHsp (double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
    {
      return 0;
    }

    public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
    {
      double MCGesCh = 0;
      double MCGesFr = 0;
      double MCGes = 0;  //MCges = (MCGesCh + MCGesFr) / 2

      // The group's CO2 content is scaled by 1000 so it can be compared with the 50/100/150
      // thresholds below.
      double contenuCO2ReseauCh = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000;
      double contenuCO2ReseauFr = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;

      if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
      {
        // The bands overlap at 50, 100 and 150, and the first true test wins, so a value of
        // exactly 50 gives 0.3 and exactly 100 gives 0.2.
        if (contenuCO2ReseauCh <= 50) { MCGesCh = 0.3; }
        else if (50 <= contenuCO2ReseauCh && contenuCO2ReseauCh <= 100) { MCGesCh = 0.2; }
        else if (100 <= contenuCO2ReseauCh && contenuCO2ReseauCh <= 150) { MCGesCh = 0.1; }
        else if (150 <= contenuCO2ReseauCh) { MCGesCh = 0; }

        if (contenuCO2ReseauFr <= 50) { MCGesFr = 0.3; }
        else if (50 <= contenuCO2ReseauFr && contenuCO2ReseauFr <= 100) { MCGesFr = 0.2; }
        else if (100 <= contenuCO2ReseauFr && contenuCO2ReseauFr <= 150) { MCGesFr = 0.1; }
        else if (150 <= contenuCO2ReseauFr) { MCGesFr = 0; }

        // When both networks are connected, their two modulations are averaged. For example,
        // heating at 0.08 (80 → 0.2) and cooling at 0.04 (40 → 0.3) give 0.25.
        MCGes = (MCGesCh + MCGesFr) / 2;
      }
      else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
      {
        // With only the heating network connected, its band is used directly without averaging.
        if (contenuCO2ReseauCh <= 50) { MCGes = 0.3; }
        else if (50 <= contenuCO2ReseauCh && contenuCO2ReseauCh <= 100) { MCGes = 0.2; }
        else if (100 <= contenuCO2ReseauCh && contenuCO2ReseauCh <= 150) { MCGes = 0.1; }
        else if (150 <= contenuCO2ReseauCh) { MCGes = 0; }
      }
      else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
      {

        // With only the cooling network connected, its band alone sets the result.
        if (contenuCO2ReseauFr <= 50) { MCGes = 0.3; }
        else if (50 <= contenuCO2ReseauFr && contenuCO2ReseauFr <= 100) { MCGes = 0.2; }
        else if (100 <= contenuCO2ReseauFr && contenuCO2ReseauFr <= 150) { MCGes = 0.1; }
        else if (150 <= contenuCO2ReseauFr) { MCGes = 0; }
      }
      else
        MCGes = 0;
      // A group connected to neither network keeps the initial 0.
      return MCGes;
    }

    public override double GetM_CSurf (double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
    {
      // The threshold is held in a local, and the linear formula reaches exactly 0 there: 0.45 -
      // 0.0009 × 500 = 0.
      double SRef500 = 500;

      if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
      {
        // For 200 m² this gives 0.45 - 0.18 = 0.27. aMCtype and aNbLogement are not used.
        if (aSREF_Zone < SRef500)
          return (0.45 - 0.0009 * aSREF_Zone);
        else
          return 0;
      }
      else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_2)
      {
        // Category 2 always gets 0; any other category, including 3, throws.
        return 0;
      }
      else
        throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul de Mcsurf.");
    }

    public override double Get_Coefficient_Multiplicatif_SHONRT()
    {
      // Returns a fixed 1.1 for this typology.
      return 1.1;
    }
  }
}
