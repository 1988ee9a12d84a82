using System;

namespace RE2020.Services.Typologie;

/// <summary>
/// Classe métier "Typologie_Mediatheque" du module de calcul "Typologie" de l'application mobile RE2020.
/// </summary>
internal class Typologie_Mediatheque : Typologie_Tertiaire
{
    /// <summary>
    /// Initialisation du constructeur de la classe "Typologie_Mediatheque".
    /// </summary>
    public Typologie_Mediatheque() : base()
    {
        #region Valeurs fixes du modèle de calcul
        // Both tables are keyed by the enum name as a string, and getC1 and getEiref look them up
        // the same way. A new room type therefore needs an entry in both tables under the exact
        // same name.
        var rLocaux = E_Locaux_Mediatheque.Circulation_Accueil;
        // getC1 indexes this five-entry row by (int)Gest_Ecl, so the lighting management value
        // must fall in 0 to 4. Index 0 always gives a factor of 1.
        m_C1[rLocaux.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
        m_EIref[rLocaux.ToString()] = 100d;
        rLocaux = E_Locaux_Mediatheque.Bureau_Standard;
        m_C1[rLocaux.ToString()] = new double[] { 1, 0.9, 0.85, 0.8, 0.7 };
        m_EIref[rLocaux.ToString()] = 500d;
        rLocaux = E_Locaux_Mediatheque.Sanitaires_Collectifs;
        m_C1[rLocaux.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
        m_EIref[rLocaux.ToString()] = 200d;
        rLocaux = E_Locaux_Mediatheque.Service;
        // The Service row keeps a factor of 1 at index 0 but drops to between 0.06 and 0.02 for
        // the other lighting management values.
        m_C1[rLocaux.ToString()] = new double[] { 1, 0.06, 0.05, 0.04, 0.02 };
        m_EIref[rLocaux.ToString()] = 200d;
        rLocaux = E_Locaux_Mediatheque.Salle_De_Reunion;
        m_C1[rLocaux.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
        m_EIref[rLocaux.ToString()] = 300d;
        rLocaux = E_Locaux_Mediatheque.Centre_Documentation;
        m_C1[rLocaux.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
        m_EIref[rLocaux.ToString()] = 500d;
        rLocaux = E_Locaux_Mediatheque.Salle_Multi_Fonctions;
        m_C1[rLocaux.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
        m_EIref[rLocaux.ToString()] = 300d;
        #endregion Valeurs fixes du modèle de calcul
    }

    /// <summary>
    /// GetM_Bilan.
    /// </summary>
    public override double[] GetM_Bilan()
    {
        // A new three-value array is built on every call, so a caller that changes it does not
        // affect later calls.
        double[] rReturn = { 0.9, 0.8, 0.8 };
        return rReturn;
    }

    /// <summary>
    /// GetProdEnR_Ref3.
    /// </summary>
    public override double GetProdEnR_Ref3(RT_Data_Groupe aRT_Data_Groupe) => 20;

    /// <summary>
    /// getDelta_trav_surv.
    /// </summary>
    public override bool getDelta_trav_surv(bool aDelta_Trav) => false;

    /// <summary>
    /// getC1.
    /// </summary>
    public override double getC1(RT_Data_Eclairage aRTLocal) => ((double[])m_C1[aRTLocal.Locaux_Mediatheque.ToString()])[(int)aRTLocal.Gest_Ecl];

    /// <summary>
    /// getEiref.
    /// </summary>
    public override double getEiref(RT_Data_Eclairage aRTLocal) => (double)m_EIref[aRTLocal.Locaux_Mediatheque.ToString()];

    /// <summary>
    /// Get_Nb_Bouchon.
    /// </summary>
    public override double Get_Nb_Bouchon() => 3;

    /// <summary>
    /// Get_Rat_Douche_Bain.
    /// </summary>
    public override double Get_Rat_Douche_Bain() => 0;

    /// <summary>   A partir des valeurs de tranche. Envoi la valeur associée à la vérification réglementaire demandée.
    ///             Valeur utilisée pour le Bbio maximum moyen.
    /// </summary>
    public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
    {
        // This is a fixed ceiling: the usage passed in does not change it.
        return 117;
    }

    /// <summary>   A partir des paramètres renseignés. Envoi la valeur associée à la vérification réglementaire demandée.
    ///             Valeur utilisée pour le Bbio maximum moyen.
    /// </summary>
    public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
    {
        // The modulation depends on both the altitude class and the weather zone. The zone is
        // compared with ==, which is ordinal and case-sensitive, so "h1a" is not accepted.
        if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
        {
            if (aZoneMeteo == "H1A")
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
            else if (aZoneMeteo == "H2A")
            {
                return -0.10;
            }
            else if (aZoneMeteo == "H2B")
            {
                return 0.0;
            }
            else if (aZoneMeteo == "H2C")
            {
                return 0.0;
            }
            else if (aZoneMeteo == "H2D")
            {
                return 0.30;
            }
            else if (aZoneMeteo == "H3")
            {
                return 0.20;
            }
            else
            {
                // Any zone outside the eight listed codes, null included, stops the calculation
                // here and returns no default value.
                throw new InputDataException("Zone météo inconnue");
            }
        }
        else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
        {
            if (aZoneMeteo == "H1A")
            {
                return 0.20;
            }
            else if (aZoneMeteo == "H1B")
            {
                return 0.30;
            }
            else if (aZoneMeteo == "H1C")
            {
                return 0.30;
            }
            else if (aZoneMeteo == "H2A")
            {
                return 0.00;
            }
            else if (aZoneMeteo == "H2B")
            {
                return 0.10;
            }
            else if (aZoneMeteo == "H2C")
            {
                return 0.0;
            }
            else if (aZoneMeteo == "H2D")
            {
                return 0.25;
            }
            else if (aZoneMeteo == "H3")
            {
                return 0.15;
            }
            else
            {
                throw new InputDataException("Zone météo inconnue");
            }
        }
        else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
        {
            if (aZoneMeteo == "H1A")
            {
                return 0.40;
            }
            else if (aZoneMeteo == "H1B")
            {
                return 0.50;
            }
            else if (aZoneMeteo == "H1C")
            {
                return 0.40;
            }
            else if (aZoneMeteo == "H2A")
            {
                return 0.15;
            }
            else if (aZoneMeteo == "H2B")
            {
                return 0.30;
            }
            else if (aZoneMeteo == "H2C")
            {
                return 0.10;
            }
            else if (aZoneMeteo == "H2D")
            {
                return 0.25;
            }
            else if (aZoneMeteo == "H3")
            {
                return 0.15;
            }
            else
            {
                throw new InputDataException("Zone météo inconnue");
            }
        }
        else
        {
            // An altitude class outside the three handled values is rejected, whatever the zone
            // is.
            throw new InputDataException("Classe d'altitude inconnue");
        }
    }

    /// <summary>   A partir des paramètres renseignés. Envoi la valeur associée à la vérification réglementaire demandée.
    ///             Valeur utilisée pour le Bbio maximum moyen.
    /// </summary>
    public override double GetM_BCombles(double aSREF_Groupe, RT_Usage aRT_Usage, double aS_combles) => 0;

    /// <summary>   A partir des paramètres renseignés. Envoi la valeur associée à la vérification réglementaire demandée.
    ///             Valeur utilisée pour le Bbio maximum moyen.
    /// </summary>
    public override double GetM_BSurf_moy(double aBbio_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage, DateTime date_depot_PC) => 0;

    /// <summary>   A partir des valeurs de tranche. Envoi la valeur associée à la vérification réglementaire demandée.
    ///             Valeur utilisée pour le Bbio maximum moyen.
    /// </summary>
    public override double GetM_BSurf_tot(double aBbio_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC) => 0;

    /// <summary>   A partir des paramètres renseignés. Envoi la valeur associée à la vérification réglementaire demandée.
    ///             Valeur utilisée pour le Bbio maximum moyen.
    /// </summary>
    public override double GetM_BBruit(string aZoneMeteo, RT_Niveau_Exposition_Bruit Exp_BR_Groupe, RT_Usage aRT_Usage, E_Categorie_CE Categorie_CE)
    {
        // Only category 3 gets a noise modulation, and its amount depends on the zone.
        if (Categorie_CE == E_Categorie_CE.Categorie_3)
        {
            if (aZoneMeteo == "H1A")
            {
                return 0.15;
            }
            else if (aZoneMeteo == "H1B")
            {
                return 0.10;
            }
            else if (aZoneMeteo == "H1C")
            {
                return 0.10;
            }
            else if (aZoneMeteo == "H2A")
            {
                return 0.15;
            }
            else if (aZoneMeteo == "H2B")
            {
                return 0.15;
            }
            else if (aZoneMeteo == "H2C")
            {
                return 0.20;
            }
            else if (aZoneMeteo == "H2D")
            {
                return 0.10;
            }
            else if (aZoneMeteo == "H3")
            {
                return 0.15;
            }
            else
            {
                throw new InputDataException("Zone météo inconnue");
            }
        }
        else
        {
            // Categories other than 3 return 0 without checking the zone, so an unknown zone is
            // not rejected here.
            return 0;
        }
    }

    /// <summary>   A partir des paramètres renseignés. Envoi la valeur associée à la vérification réglementaire demandée.
    ///             Valeur utilisée pour le Bbio maximum moyen.
    /// </summary>
    public override double GetM_BHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC) => 0;

    /// <summary>   A partir de la zone climatique est de la somme des surfaces des logements du bâtiment.
    ///             Envoi la valeur de la contrainte maximum d'inconfort hiver.
    /// </summary>
    public override double Get_DH_max(string aZoneMeteo, double aSmoy_logement, E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage, RT_Oui_Non Is_Surelevation_Clim)
    {
        // The branches are checked in order. A category 1 group that is not air-conditioned gets
        // 900 in every zone, including zones that are never checked here.
        if ((categorie_1_2_groupe == E_Categorie_CE.Categorie_1) && (Is_climatise == RT_Oui_Non.Non))
        {
            return 900;
        }
        else if ((categorie_1_2_groupe == E_Categorie_CE.Categorie_1) && (Is_climatise == RT_Oui_Non.Oui) && (aZoneMeteo != "H3") && (aZoneMeteo != "H2D"))
        {
            return 900;
        }
        else if ((categorie_1_2_groupe == E_Categorie_CE.Categorie_1) && (Is_climatise == RT_Oui_Non.Oui))
        {
            // This point is reached only for an air-conditioned category 1 group, and only in H3
            // or H2D. All other zones were already answered by the branch above.
            if ((aZoneMeteo == "H3") || (aZoneMeteo == "H2D"))
            {
                return 2200;
            }
        }
        else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_2)
        {
            return 2400;
        }
        else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_3)
        {
            // Category 3 has no ceiling: any discomfort value is below positive infinity, so the
            // check always passes.
            return double.PositiveInfinity;
        }
        // This is reached for an unknown category. It is also reached for category 1 when
        // Is_climatise is neither Oui nor Non.
        throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue.");
    }

    /// <summary>   A partir du type de bâtiment. Envoi la valeur du Cep (Nr) maximum moyen.
    /// </summary>
    public override double GetCep_MaxMoyen(RT_Usage aRT_Usage) => 105;

    /// <summary>   Préférer ne pas surcharger cette méthode dans les Typologie_XXXX.
    ///             A partir du type de bâtiment. Envoi la valeur du Cep, Nr maximum moyen.
    /// </summary>
    public override double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage) => 93;

    /// <summary>   A partir des paramètres renseignés. Envoi la valeur associée à la vérification réglementaire demandée.
    ///             Valeur utilisée pour le Mctype maximum moyen.
    /// </summary>
    public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
    {
        // Categories 2 and 3 share the same factor of 1.6. Only category 1 is lower, at 1.3.
        if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
        {
            return 1.3;
        }
        else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_2)
        {
            return 1.6;
        }
        else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_3)
        {
            return 1.6;
        }
        else
        {
            // A category outside 1 to 3 is rejected so that no maximum is computed with a missing
            // factor.
            throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2/CE3 pour le calcul du MCtype maximum moyen.");
        }
    }

    /// <summary>   Envoi le Mcgéo (voir ANNEXE CEP MAX p33) du groupe.
    /// </summary>
    public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage, DateTime date_depot_PC)
    {
        // This table has the same shape as the Bbio geographic table but different values. The two
        // must not be swapped when one is edited.
        if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
        {
            if (aZoneMeteo == "H1A")
            {
                return 0.1;
            }
            else if (aZoneMeteo == "H1B")
            {
                return 0.15;
            }
            else if (aZoneMeteo == "H1C")
            {
                return 0.1;
            }
            else if (aZoneMeteo == "H2A")
            {
                return -0.05;
            }
            else if (aZoneMeteo == "H2B")
            {
                return 0.0;
            }
            else if (aZoneMeteo == "H2C")
            {
                return -0.05;
            }
            else if (aZoneMeteo == "H2D")
            {
                return 0.15;
            }
            else if (aZoneMeteo == "H3")
            {
                return 0.05;
            }
            else
            {
                throw new InputDataException("Zone météo inconnue");
            }
        }
        else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
        {
            if (aZoneMeteo == "H1A")
            {
                return 0.25;
            }
            else if (aZoneMeteo == "H1B")
            {
                return 0.3;
            }
            else if (aZoneMeteo == "H1C")
            {
                return 0.2;
            }
            else if (aZoneMeteo == "H2A")
            {
                return 0.1;
            }
            else if (aZoneMeteo == "H2B")
            {
                return 0.15;
            }
            else if (aZoneMeteo == "H2C")
            {
                return 0.05;
            }
            else if (aZoneMeteo == "H2D")
            {
                return 0.1;
            }
            else if (aZoneMeteo == "H3")
            {
                return 0.0;
            }
            else
            {
                throw new InputDataException("Zone météo inconnue");
            }
        }
        else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
        {
            if (aZoneMeteo == "H1A")
            {
                return 0.5;
            }
            else if (aZoneMeteo == "H1B")
            {
                return 0.45;
            }
            else if (aZoneMeteo == "H1C")
            {
                return 0.4;
            }
            else if (aZoneMeteo == "H2A")
            {
                return 0.35;
            }
            else if (aZoneMeteo == "H2B")
            {
                return 0.35;
            }
            else if (aZoneMeteo == "H2C")
            {
                return 0.2;
            }
            else if (aZoneMeteo == "H2D")
            {
                return 0.2;
            }
            else if (aZoneMeteo == "H3")
            {
                return 0.05;
            }
            else
            {
                throw new InputDataException("Zone météo inconnue");
            }
        }
        else
        {
            throw new InputDataException("Classe d'altitude inconnue");
        }
    }

    /// <summary>   A partir des paramètres renseignés. Envoi la valeur associée à la vérification réglementaire demandée.
    ///             Valeur utilisée pour le Mctype maximum moyen.
    /// </summary>
    public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
    {
        // All three altitude classes give 0, but an unrecognised class still throws. The input is
        // therefore validated even though the value never changes.
        if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
        {
            return 0.0;
        }
        else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
        {
            return 0.0;
        }
        else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
        {
            return 0.0;
        }
        else
        {
            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }
    }

    /// <summary>   A partir des paramètres renseignés. Envoi la valeur associée à la vérification réglementaire demandée.
    ///             Valeur utilisée pour le Mctype maximum moyen.
    /// </summary>
    public override double GetM_CCombles(double aSREF_Groupe, double aS_combles, RT_Usage aRT_Usage) => 0.0;

    /// <summary>   A partir des paramètres renseignés. Envoi la valeur associée à la vérification réglementaire demandée.
    ///             Valeur utilisée pour le Mctype maximum moyen.
    /// </summary>
    public override double GetM_CSurf_moy(double aCep_nr_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage) => 0;

    /// <summary>   A partir des paramètres renseignés. Envoi la valeur associée à la vérification réglementaire demandée.
    ///             Valeur utilisée pour le Mctype maximum moyen.
    /// </summary>
    public override double GetM_CSurf_tot(double aCep_nr_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC,
        RT_TypesReseauUrbain aType_Reseau, RT_Oui_Non aIs_Reseau_Classe) => 0;

    /// <summary>
    /// A partir des paramètres renseignés. Envoi la valeur associée à la vérification réglementaire demandée.
    /// Valeur utilisée pour le Mctype_moy.
    /// </summary>
    public override double GetM_CCat(string aZoneMeteo, E_Categorie_CE aE_Categorie_CE, RT_Usage aRT_Usage)
    {
        // Only category 3 gets a modulation here, and it rises toward the southern zones, up to
        // 0.3 in H3.
        if (aE_Categorie_CE == E_Categorie_CE.Categorie_3)
        {
            if (aZoneMeteo == "H1A")
            {
                return 0.05;
            }
            else if (aZoneMeteo == "H1B")
            {
                return 0.05;
            }
            else if (aZoneMeteo == "H1C")
            {
                return 0.05;
            }
            else if (aZoneMeteo == "H2A")
            {
                return 0.05;
            }
            else if (aZoneMeteo == "H2B")
            {
                return 0.05;
            }
            else if (aZoneMeteo == "H2C")
            {
                return 0.1;
            }
            else if (aZoneMeteo == "H2D")
            {
                return 0.2;
            }
            else if (aZoneMeteo == "H3")
            {
                return 0.3;
            }
            else
            {
                throw new InputDataException("Zone météo inconnue");
            }
        }
        // Categories 1 and 2 return 0 before the zone is checked, so an unknown zone is accepted
        // for them.
        return 0;
    }

    /// <summary>   A partir des paramètres renseignés. Envoi la valeur associée à la vérification réglementaire demandée.
    ///             Valeur utilisée pour le Mctype maximum moyen.
    /// </summary>
    public override double GetM_CHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC) => 0;

    /// <summary>   A partir des paramètres renseignés. Envoi la valeur associée à la vérification réglementaire demandée.
    ///             Valeur utilisée pour le Mctype maximum moyen.
    /// </summary>
    public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
    {
        double rCO2_CH = 0;
        double rCO2_FR = 0;
        double rCGes_Ecs = 0;
        // Wood energy takes priority: it returns 0.15 whatever the network connections or CO2
        // contents are.
        if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
        {
            rCGes_Ecs = 0.15;
        }
        else
        {
            // Both network contents are scaled by 1000 before being compared with the 50, 100 and
            // 150 thresholds, so an input of 0.08 becomes 80 and falls in the 0.10 band.
            double rCO2CHgrmoy = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000;
            double rCO2FRgrmoy = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;

            if ((aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur) && (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid))
            {
                // The bands share their limits, and the first test that matches wins: exactly 50
                // gives 0.15, exactly 100 gives 0.10 and exactly 150 gives 0.05.
                if (rCO2CHgrmoy <= 50)
                {
                    rCO2_CH = 0.15;
                }
                else if ((50 <= rCO2CHgrmoy) && (rCO2CHgrmoy <= 100))
                {
                    rCO2_CH = 0.1;
                }
                else if ((100 <= rCO2CHgrmoy) && (rCO2CHgrmoy <= 150))
                {
                    rCO2_CH = 0.05;
                }
                else if (150 <= rCO2CHgrmoy)
                {
                    rCO2_CH = 0.0;
                }
                if (rCO2FRgrmoy <= 50)
                {
                    rCO2_FR = 0.15;
                }
                else if ((50 <= rCO2FRgrmoy) && (rCO2FRgrmoy <= 100))
                {
                    rCO2_FR = 0.10;
                }
                else if ((100 <= rCO2FRgrmoy) && (rCO2FRgrmoy <= 150))
                {
                    rCO2_FR = 0.05;
                }
                else if (150 <= rCO2FRgrmoy)
                {
                    rCO2_FR = 0.0;
                }
                // When the zone is on both a heat and a cold network, the two band values are
                // averaged. For example, heat at 40 gives 0.15 and cold at 120 gives 0.05, so the
                // result is 0.10.
                rCGes_Ecs = (rCO2_CH + rCO2_FR) / 2;
            }
            else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
            {
                if (rCO2CHgrmoy <= 50)
                {
                    rCGes_Ecs = 0.15;
                }
                else if ((50 <= rCO2CHgrmoy) && (rCO2CHgrmoy <= 100))
                {
                    rCGes_Ecs = 0.10;
                }
                else if ((100 <= rCO2CHgrmoy) && (rCO2CHgrmoy <= 150))
                {
                    rCGes_Ecs = 0.05;
                }
                else if (150 <= rCO2CHgrmoy)
                {
                    rCGes_Ecs = 0;
                }
            }
            else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
            {
                if (rCO2FRgrmoy <= 50)
                {
                    rCGes_Ecs = 0.15;
                }
                else if ((50 <= rCO2FRgrmoy) && (rCO2FRgrmoy <= 100))
                {
                    rCGes_Ecs = 0.10;
                }
                else if ((100 <= rCO2FRgrmoy) && (rCO2FRgrmoy <= 150))
                {
                    rCGes_Ecs = 0.05;
                }
                else if (150 <= rCO2FRgrmoy)
                {
                    rCGes_Ecs = 0.0;
                }
            }
            else
            {
                // With no heat or cold network the modulation is 0, and the CO2 contents are
                // converted but never read.
                rCGes_Ecs = 0.0;
            }
        }
        return rCGes_Ecs;
    }

    /// <summary>   Retourne la valeur Mctype du groupe suivant le zonage, la catégorie du groupe.
    /// </summary>
    public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce) => 0.0;

    /// <summary>   Retourne le facteur multiplicatif pour le calcul du SHON.
    ///             La valeur est variable suivant le bâtiment (voir les surcharges).
    /// </summary>
    public override double Get_Coefficient_Multiplicatif_SHONRT() => 1.20;
}
