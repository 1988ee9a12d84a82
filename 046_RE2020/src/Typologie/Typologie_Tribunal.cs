/*
 * Supplies the courthouse building type's fixed figures to the regulatory calculation. The
 * constructor fills two shared tables keyed by the name of each courthouse room type: a five-entry
 * lighting factor array and a reference lighting value. getC1 and getEiref look these up for a
 * lighting input. The other overrides return constants, or pick a modulation from the climate zone
 * string, the altitude class, the CE category or a group's heat and cold network CO2 content. Any
 * zone, altitude class or category not listed throws InputDataException.
 */
using RE2020.Extensions;
using RE2020.Entree.Bat;
using RE2020.Entree.Ecl;

namespace RE2020.Typologie
{
  /// <summary>
  /// The base class constructor must run before this one, since the constructor writes into the
  /// m_C1 and m_EIref tables it provides.
  /// </summary>
  internal class Typologie_Tribunal : Typologie_Tertiaire
  {
    #region CONSTRUCTEURS

    public Typologie_Tribunal () : base()
    {
      // Keys are the enum member names from ToString, so renaming a member of E_Locaux_Tribunal
      // changes the key used both here and in getC1 and getEiref. Each array holds five factors
      // indexed by the lighting management mode.
      m_C1 [E_Locaux_Tribunal.Salle_d_audience.ToString ()] = new double [] { 1, 0.9, 0.85, 0.8, 0.7 };
      m_EIref [E_Locaux_Tribunal.Salle_d_audience.ToString ()] = 500.0;

      // All five entries are 1, so this room type's factor does not change with the lighting
      // management mode.
      m_C1 [E_Locaux_Tribunal.Salle_d_audience_de_confinement.ToString ()] = new double [] { 1, 1, 1, 1, 1 };
      m_EIref [E_Locaux_Tribunal.Salle_d_audience_de_confinement.ToString ()] = 300.0;

      m_C1 [E_Locaux_Tribunal.Bureaux.ToString ()] = new double [] { 1, 0.9, 0.85, 0.8, 0.7 };
      m_EIref [E_Locaux_Tribunal.Bureaux.ToString ()] = 500.0;

      m_C1 [E_Locaux_Tribunal.Circulations.ToString ()] = new double [] { 1, 0.9, 0.85, 0.8, 0.7 };
      m_EIref [E_Locaux_Tribunal.Circulations.ToString ()] = 500.0;

      m_C1 [E_Locaux_Tribunal.Salle_des_pas_perdus.ToString ()] = new double [] { 1, 0.9, 0.85, 0.8, 0.7 };
      m_EIref [E_Locaux_Tribunal.Salle_des_pas_perdus.ToString ()] = 500.0;

      m_C1 [E_Locaux_Tribunal.Entrée_visiteurs.ToString ()] = new double [] { 1, 0.9, 0.85, 0.8, 0.7 };
      m_EIref [E_Locaux_Tribunal.Entrée_visiteurs.ToString ()] = 500.0;

      m_C1 [E_Locaux_Tribunal.Entrée_personnel.ToString ()] = new double [] { 1, 0.8, 0.75, 0.7, 0.6 };
      m_EIref [E_Locaux_Tribunal.Entrée_personnel.ToString ()] = 100.0;

      // Here the factor drops from 1 to 0.06 as soon as the mode index is 1 or more, a much
      // steeper fall than for the other room types.
      m_C1 [E_Locaux_Tribunal.Locaux_de_stockage_et_archivage.ToString ()] = new double [] { 1, 0.06, 0.05, 0.04, 0.02 };
      m_EIref [E_Locaux_Tribunal.Locaux_de_stockage_et_archivage.ToString ()] = 200.0;

      m_C1 [E_Locaux_Tribunal.Locaux_d_affaires.ToString ()] = new double [] { 1, 0.7, 0.65, 0.6, 0.5 };
      m_EIref [E_Locaux_Tribunal.Locaux_d_affaires.ToString ()] = 200.0;
    }

    #endregion CONSTRUCTEURS

    #region METHODES

    /// <summary>
    /// Returns false whatever aDelta_Trav is.
    /// </summary>
    public override bool getDelta_trav_surv (bool aDelta_Trav)
    {
      return false;
    }

    /// <summary>
    /// Every Locaux_Tribunal value passed in needs an entry added in the constructor, because the
    /// lookup uses the enum name as its key.
    /// </summary>
    public override double getEiref (RT_Data_Eclairage aRTLocal) 
    {
      return (double) m_EIref [aRTLocal.Locaux_Tribunal.ToString ()];
    }

    public override double getC1 (RT_Data_Eclairage aRTLocal) 
    {
      // Gest_Ecl cast to int selects the array entry, so it must be between 0 and 4. Bureaux with
      // Gest_Ecl equal to 2 gives 0.85, and Entrée_personnel with 4 gives 0.6. An index of 5 or
      // more throws IndexOutOfRangeException.
      double [] CoursePeda = (double [])m_C1 [aRTLocal.Locaux_Tribunal.ToString ()];
      return CoursePeda [(int) aRTLocal.Gest_Ecl];
    }

    /// <summary>
    /// Returns 2.0 whatever the building's data.
    /// </summary>
    public override double Get_Nb_Bouchon ()
    {
      return 2.0;
    }

    /// <summary>
    /// Retourne le Besoin Bio maximal moyen du bâtiment = 63
    /// </summary>
    public override double GetBbio_MaxMoyen (RT_Usage aRT_Usage)
    {
      return 63.0;
    }

    /// <summary>
    /// Retourne le Mbgeo pour une typologie, une zone météo et une altitude
    /// </summary>
    public override double GetM_BGeo (string aZoneMeteo, Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
    {
      // Zone names are compared as exact, case-sensitive strings, so "h1b" or " H1B" falls through
      // to the exception. For example, H1B between 400 m and 800 m gives 0.5, and H2D below 400 m
      // gives 0.0.
      if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Moins_de_400m)
      {
        if (aZoneMeteo == "H3") return -0.1;
        else if (aZoneMeteo == "H2B") return 0.0;
        else if (aZoneMeteo == "H2A") return -0.1;
        else if (aZoneMeteo == "H2C") return -0.1;
        else if (aZoneMeteo == "H1B") return 0.2;
        else if (aZoneMeteo == "H1C") return 0.15;
        else if (aZoneMeteo == "H1A") return 0.1;
        else if (aZoneMeteo == "H2D") return 0.0;
        else throw new InputDataException ("Zone météo inconnue");
      }
      else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Entre_400m_et_800m)
      {
        if (aZoneMeteo == "H3") return -0.05;
        else if (aZoneMeteo == "H2B") return 0.3;
        else if (aZoneMeteo == "H2A") return 0.2;
        else if (aZoneMeteo == "H2C") return 0.1;
        else if (aZoneMeteo == "H1B") return 0.5;
        else if (aZoneMeteo == "H1C") return 0.45;
        else if (aZoneMeteo == "H1A") return 0.4;
        else if (aZoneMeteo == "H2D") return 0.2;
        else throw new InputDataException ("Zone météo inconnue");
      }
      else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Plus_de_800m)
      {
        if (aZoneMeteo == "H3") return 0.15;
        else if (aZoneMeteo == "H2B") return 0.65;
        else if (aZoneMeteo == "H2A") return 0.6;
        else if (aZoneMeteo == "H2C") return 0.4;
        else if (aZoneMeteo == "H1B") return 0.85;
        else if (aZoneMeteo == "H1C") return 0.75;
        else if (aZoneMeteo == "H1A") return 0.8;
        else if (aZoneMeteo == "H2D") return 0.4;
        else throw new InputDataException ("Zone météo inconnue");
      }
      else throw new InputDataException ("Classe d'altitude inconnue");
    }

    /// <summary>
    /// Retourne la majoration MBalt maximale en fonction de la categorie CE et de la classe d'altitude fournies.
    /// </summary>
    public override double GetM_BAlt (Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
    {
      // Only the altitude class matters and aE_Categorie_Ce is ignored: below 400 m gives 0.0, 400
      // to 800 m gives 0.2, and above 800 m gives 0.4.
      if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Moins_de_400m)
        return 0.0;
      else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Entre_400m_et_800m)
        return 0.2;
      else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Plus_de_800m)
        return 0.4;
      else throw new InputDataException ("L'altitude rentrée n'est pas reconnue.");
    }

    /// <summary>
    /// Retourne le Cepmax moyen du bâtiment = 75
    /// </summary>
    public override double GetCep_MaxMoyen (RT_Usage aRT_Usage)
    {
      return 75.0;
    }

    /// <summary>
    /// Retourne M_CType(F). Attention, attend en entrée une valeur E_Categorie_CE et non RT_Resultat_Minimum_Categorie_CE.
    /// </summary>
    public override double GetM_CType (E_Categorie_CE aE_Categorie_Ce)
    {
      // Only CE1 (2.4) and CE2 (3.2) are accepted, and any other category value throws.
      if (aE_Categorie_Ce == E_Categorie_CE.CE1)
        return 2.4;
      else if (aE_Categorie_Ce == E_Categorie_CE.CE2)
        return 3.2;
      else
        throw new InputDataException ("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
    }

    /// <summary>
    /// Retourne le Mcgeo pour une typologie, une zone météo et une altitude
    /// </summary>
    public override double GetM_CGeo (string aZoneMeteo, Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
    {
      // Has the same structure as GetM_BGeo but its own table. For example, H3 below 400 m gives
      // -0.2, and H1A above 800 m gives 0.75.
      if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Moins_de_400m)
      {
        if (aZoneMeteo == "H3") return -0.2;
        else if (aZoneMeteo == "H2B") return 0.0;
        else if (aZoneMeteo == "H2A") return -0.05;
        else if (aZoneMeteo == "H2C") return -0.1;
        else if (aZoneMeteo == "H1B") return 0.15;
        else if (aZoneMeteo == "H1C") return 0.1;
        else if (aZoneMeteo == "H1A") return 0.1;
        else if (aZoneMeteo == "H2D") return -0.15;
        else throw new InputDataException ("Zone météo inconnue");
      }
      else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Entre_400m_et_800m)
      {
        if (aZoneMeteo == "H3") return -0.1;
        else if (aZoneMeteo == "H2B") return 0.3;
        else if (aZoneMeteo == "H2A") return 0.15;
        else if (aZoneMeteo == "H2C") return 0.05;
        else if (aZoneMeteo == "H1B") return 0.5;
        else if (aZoneMeteo == "H1C") return 0.4;
        else if (aZoneMeteo == "H1A") return 0.4;
        else if (aZoneMeteo == "H2D") return 0.0;
        else throw new InputDataException ("Zone météo inconnue");
      }
      else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Plus_de_800m)
      {
        if (aZoneMeteo == "H3") return 0.15;
        else if (aZoneMeteo == "H2B") return 0.6;
        else if (aZoneMeteo == "H2A") return 0.55;
        else if (aZoneMeteo == "H2C") return 0.35;
        else if (aZoneMeteo == "H1B") return 0.85;
        else if (aZoneMeteo == "H1C") return 0.75;
        else if (aZoneMeteo == "H1A") return 0.75;
        else if (aZoneMeteo == "H2D") return 0.25;
        else throw new InputDataException ("Zone météo inconnue");
      }
      else throw new InputDataException ("Classe d'altitude inconnue");
    }

    /// <summary>
    /// Retourne la majoration MCalt maximale en fonction de la categorie CE et de la classe d'altitude fournies.
    /// </summary>
    public override double GetM_CAlt (Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
    {
      // Returns the same altitude steps as GetM_BAlt, and the category argument is likewise
      // unused.
      if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Moins_de_400m)
        return 0.0;
      else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Entre_400m_et_800m)
        return 0.2;
      else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Plus_de_800m)
        return 0.4;
      else throw new InputDataException ("L'altitude rentrée n'est pas reconnue.");
    }

    /// <summary>
    /// Retourne la majoration Mcges maximale.
    /// </summary>
    public override double GetM_CGes (Entree.Bat.RT_Data_Groupe aRT_Data_Groupe)
    {
      // Bois_Energie set to Oui takes priority and gives 0.15 whatever the networks are. Otherwise
      // each flagged network's CO2 content falls into a band: 50 or less gives 0.15, above 50 up
      // to 100 gives 0.10, above 100 up to 150 gives 0.05, and above 150 gives 0.
      double M_Ges_Ch = 0.0;
      double M_Ges_Fr = 0.0;
      double aMCges = 0.0;

      // Majoration Mcges pour bois énergie
      if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
        aMCges = 0.15;
      else
      {
        // Majoration Mcges pour réseau classé chaleur et majoration Mcges pour réseau classé froid
        if ((aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Is_Reseau_Ch)
          && (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Is_Reseau_Fr))
        {
          // Each band includes its upper bound, so a content of exactly 100 gives 0.10, not 0.05.
          // A NaN content matches no branch and leaves the value at 0.
          if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
            M_Ges_Ch = 0.15;
          else if ((50 < aRT_Data_Groupe.Contenu_CO2_Reseau_Ch) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100))
            M_Ges_Ch = 0.10;
          else if ((100 < aRT_Data_Groupe.Contenu_CO2_Reseau_Ch) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150))
            M_Ges_Ch = 0.05;
          else if (150 < aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
            M_Ges_Ch = 0.0;
          if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
            M_Ges_Fr = 0.15;
          else if ((50 < aRT_Data_Groupe.Contenu_CO2_Reseau_Fr) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100))
            M_Ges_Fr = 0.10;
          else if ((100 < aRT_Data_Groupe.Contenu_CO2_Reseau_Fr) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150))
            M_Ges_Fr = 0.05;
          else if (150 < aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
            M_Ges_Fr = 0.0;
          // With both networks flagged, the result is the average of the two bands. Heat at 80
          // gives 0.10 and cold at 160 gives 0.0, so the result is 0.05.
          return ((M_Ges_Ch + M_Ges_Fr) / 2);
        }
        else
        {
          // Majoration Mcges pour réseau classé chaleur
          if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Is_Reseau_Ch)
          {
            if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
              aMCges = 0.15;
            else if ((50 < aRT_Data_Groupe.Contenu_CO2_Reseau_Ch) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100))
              aMCges = 0.10;
            else if ((100 < aRT_Data_Groupe.Contenu_CO2_Reseau_Ch) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150))
              aMCges = 0.05;
            else if (150 < aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
              aMCges = 0.0;
          }
          // Majoration Mcges pour réseau classé froid
          else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Is_Reseau_Fr)
          {
            // Reached only when the heat network is not flagged, so the cold network's band is
            // used alone.
            if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
              aMCges = 0.15;
            else if ((50 < aRT_Data_Groupe.Contenu_CO2_Reseau_Fr) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100))
              aMCges = 0.10;
            else if ((100 < aRT_Data_Groupe.Contenu_CO2_Reseau_Fr) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150))
              aMCges = 0.05;
            else if (150 < aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
              aMCges = 0.0;
          }
          else
            aMCges = 0.0;
        }
      }

      // This is 0.15 for wood energy, the single network's band when only one network is flagged,
      // and 0 when neither is.
      return aMCges;
    }

    /// <summary>
    /// Retourne la majoration MCsurf max moyenne pour une typologie.
    /// </summary>
    public override double GetM_CSurf (double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
    {
      // Returns 0.0 whatever the reference area, dwelling count, category or MCtype passed in.
      return 0.0;
    }

    #endregion METHODES

    /// <summary>
    /// Retourne le coefficient multiplicatif pour le SHONRT du bâtiment.
    /// </summary>
    public override double Get_Coefficient_Multiplicatif_SHONRT ()
    {
      // Returns 1.2 for every courthouse building.
      return 1.2;
    }

  }
}
