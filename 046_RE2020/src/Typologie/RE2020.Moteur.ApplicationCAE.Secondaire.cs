/*
 * Supplies the fixed parameters of one tertiary building typology by overriding the base hooks.
 * The constructor fills two tables keyed by local-type name: five lighting coefficients per type
 * and one reference illuminance, which getC1 and getEiref read back. The remaining overrides
 * either return constants or pick the modulation coefficients for the Bbio and Cep limits. Those
 * choices depend on the climate zone string, the altitude class, the building category and the
 * floor area, and InputDataException is raised when a combination is not covered. The area-based
 * modulations are linear in area and reach zero exactly at their threshold, so they do not jump
 * there.
 */
using Math_CSTB;
using RE2020.Entree.Bat;
using RE2020.Extensions;
using RE2020.Extensions.ECL.Donnees;
using RE2020.Entree.Ecl;
using RE2020.Extensions.ECLL.Donnees;
using RE2020.Entree.Ein;
using RE2020.Entree.Eex;

namespace RE2020.Typologie
{
    class Typologie_Secondaire_Jour : Typologie_Tertiaire
    {

        /// <summary>
        /// Registers nine local types; the keys are the enum names from ToString, so they must
        /// match what getC1 and getEiref build from aRTLocal.Locaux_Secondaire_Jour.
        /// </summary>
        public Typologie_Secondaire_Jour()
        {
            E_Locaux_Secondaire_Jour tmp;
            tmp = E_Locaux_Secondaire_Jour.Enseignement_TP_Eclairage_naturel_adjoint_au_central_passif;
            // Each array holds five C1 coefficients that getC1 indexes with the integer value of
            // Gest_Ecl. Every array starts at 1.0 and decreases; here index 2 gives 0.9.
            this.m_C1[tmp.ToString()] = new double[] { 1.0, 0.95, 0.9, 0.85, 0.75 };
            // Reference illuminance read by getEiref and, through it, by the C2 curve points built
            // in Typologie_Tertiaire.
            this.m_EIref[tmp.ToString()] = 300.0;

            tmp = E_Locaux_Secondaire_Jour.Enseignement_TP_Eclairage_naturel_non_adjoint_au_central_passif;
            this.m_C1[tmp.ToString()] = new double[] { 1.0, 0.8, 0.75, 0.7, 0.6 };
            this.m_EIref[tmp.ToString()] = 300.0;

            tmp = E_Locaux_Secondaire_Jour.Enseignement_AmphiConferenceSalle_de_reunion_Eclairage_naturel_adjoint_au_central_passif;
            this.m_C1[tmp.ToString()] = new double[] { 1.0, 0.95, 0.9, 0.85, 0.75 };
            this.m_EIref[tmp.ToString()] = 300.0;

            tmp = E_Locaux_Secondaire_Jour.Enseignement_AmphiConferenceSalle_de_reunion_Eclairage_naturel_non_adjoint_au_central_passif;
            this.m_C1[tmp.ToString()] = new double[] { 1.0, 0.8, 0.75, 0.7, 0.6 };
            this.m_EIref[tmp.ToString()] = 300.0;

            tmp = E_Locaux_Secondaire_Jour.Enseignement_Bureaux_Eclairage_naturel_adjoint_au_central_passif;
            this.m_C1[tmp.ToString()] = new double[] { 1.0, 0.9, 0.85, 0.8, 0.7 };
            this.m_EIref[tmp.ToString()] = 500.0;

            tmp = E_Locaux_Secondaire_Jour.Enseignement_Bureaux_Eclairage_naturel_non_adjoint_au_central_passif;
            this.m_C1[tmp.ToString()] = new double[] { 1.0, 0.8, 0.75, 0.7, 0.6 };
            this.m_EIref[tmp.ToString()] = 500.0;

            tmp = E_Locaux_Secondaire_Jour.Ouvert_tous_publics_Autres;
            this.m_C1[tmp.ToString()] = new double[] { 1.0, 0.8, 0.75, 0.7, 0.6 };
            this.m_EIref[tmp.ToString()] = 300.0;

            tmp = E_Locaux_Secondaire_Jour.Remise_et_stockage_de_materiel;
            // The storage room has the steepest reduction and the lowest reference value of the
            // nine types.
            this.m_C1[tmp.ToString()] = new double[] { 1.0, 0.6, 0.55, 0.5, 0.4};
            this.m_EIref[tmp.ToString()] = 100.0;

            tmp = E_Locaux_Secondaire_Jour.Locaux_techniques;
            this.m_C1[tmp.ToString()] = new double[] { 1.0, 0.7, 0.65, 0.6, 0.5 };
            this.m_EIref[tmp.ToString()] = 200.0;

        }

        /// <summary>
        /// Three fixed coefficients, returned as a new array on each call, so a caller that changes
        /// it does not affect later calls.
        /// </summary>
        public override double[] GetM_Bilan()
        {
            return new double[] {0.9,0.8,0.8};
        }

        /// <summary>
        /// Constant 20; the group data is not consulted.
        /// </summary>
        public override double GetProdEnR_Ref3(RT_Data_Groupe aRT_Data_Groupe)
        {
            return 20.0;
        }

        /// <summary>
        /// Ignores the flag passed in and answers false.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }

        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // Looks up the array by the local's name and indexes it with Gest_Ecl; for example,
            // Remise_et_stockage_de_materiel with a Gest_Ecl of integer value 2 gives 0.55. A
            // Gest_Ecl value of 5 or more lies outside the five-entry array and throws
            // IndexOutOfRangeException.
            return ((double[])this.m_C1[aRTLocal.Locaux_Secondaire_Jour.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Returns the value registered in the constructor; for example, both teaching-office
            // types give 500.
            return (double)this.m_EIref[aRTLocal.Locaux_Secondaire_Jour.ToString()];
        }

        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 68.0;
        }

        /// <summary>
        /// Picks the geographic Bbio modulation from the altitude class and climate zone. Zones are
        /// compared with exact, case-sensitive string equality, so any spelling other than the
        /// eight listed throws. For example, H1B between 400 and 800 m gives 0.3, and H2A below 400
        /// m gives the only negative value, -0.1.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Inferieur_400m)
            {
                if(aZoneMeteo == "H3")
                    return 0.5;
                else if (aZoneMeteo == "H2B")
                    return 0.0;
                else if (aZoneMeteo == "H2A")
                    return -0.1;
                else if (aZoneMeteo == "H2C")
                    return 0.05;
                else if (aZoneMeteo == "H1B")
                    return 0.2;
                else if (aZoneMeteo == "H1C")
                    return 0.25;
                else if (aZoneMeteo == "H1A")
                    return 0.1;
                else if (aZoneMeteo == "H2D")
                    return 0.5;

                // Reached only when the zone matched none of the eight names within this altitude
                // band.
                throw new InputDataException("Zone météo inconnue");
            }

            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m)
            {
                if (aZoneMeteo == "H3")
                    return 0.25;
                else if (aZoneMeteo == "H2B")
                    return 0.1;
                else if (aZoneMeteo == "H2A")
                    return 0.05;
                else if (aZoneMeteo == "H2C")
                    return 0.0;
                else if (aZoneMeteo == "H1B")
                    return 0.3;
                else if (aZoneMeteo == "H1C")
                    return 0.25;
                else if (aZoneMeteo == "H1A")
                    return 0.25;
                else if (aZoneMeteo == "H2D")
                    return 0.35;

                throw new InputDataException("Zone météo inconnue");
            }

            if (aE_Classe_Altitude == E_Classe_Altitude.Supérieur_800m)
            {
                if (aZoneMeteo == "H3")
                    return 0.2;
                else if (aZoneMeteo == "H2B")
                    return 0.35;
                else if (aZoneMeteo == "H2A")
                    return 0.3;
                else if (aZoneMeteo == "H2C")
                    return 0.2;
                else if (aZoneMeteo == "H1B")
                    return 0.45;
                else if (aZoneMeteo == "H1C")
                    return 0.4;
                else if (aZoneMeteo == "H1A")
                    return 0.45;
                else if (aZoneMeteo == "H2D")
                    return 0.3;

                throw new InputDataException("Zone météo inconnue");
            }

            // Reached when the altitude class is none of the three handled values.
            throw new InputDataException("Classe d'altitude inconnue");
        }

        /// <summary>
        /// This typology has no attic modulation and no average-dwelling-area modulation, so this
        /// method and the next return 0; GetM_BBruit does likewise.
        /// </summary>
        public override double GetM_BCombles(double aSREF_Groupe, RT_Usage aRT_Usage, double aS_combles)
        {
            return 0.0;
        }

        public override double GetM_BSurf_moy(double aBbio_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage)
        {
            return 0.0;
        }

        public override double GetM_BSurf_tot(double aBbio_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage)
        {
            // Up to 1000 m² both branches apply the same linear term divided by the Bbio ceiling;
            // for example, 400 m² with aBbio_MaxMoyen 68 gives (45 - 18) / 68 ≈ 0.397. At 1000 m²
            // the numerator is 45 - 45 = 0, which meets the else branch without a jump. Because
            // this is double division, a zero ceiling gives infinity or NaN rather than an
            // exception.
            if (aSREF_Batiment_usage_zone <= 500)
            {
                return (45.0 - 0.045 * aSREF_Batiment_usage_zone)/aBbio_MaxMoyen;
            }
            else if (aSREF_Batiment_usage_zone > 500 && aSREF_Batiment_usage_zone <= 1000)
            {
                return (45.0 - 0.045 * aSREF_Batiment_usage_zone)/aBbio_MaxMoyen;
            }
            else
            {
                return 0.0;
            }
        }

        public override double GetM_BBruit(string aZoneMeteo, RT_Niveau_Exposition_Bruit Exp_BR_Groupe, RT_Usage aRT_Usage, E_Categorie_CE Categorie_CE)
        {
            return 0.0;
        }

        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            // Altitude modulation for Bbio rises by 0.3 per altitude class.
            if (aE_Classe_Altitude == E_Classe_Altitude.Inferieur_400m)
                return 0.0;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m)
                return 0.3;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Supérieur_800m)
                return 0.6;
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        public override double Get_DH_max(string aZoneMeteo, double aSmoy_logement, E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage)
        {
            // The admission category gets 900 unless the group is air-conditioned in zone H3 or
            // H2D, where the next branch raises it to 1800. Hospitalisation gets 2200 whatever the
            // zone or cooling. An admission group whose Is_climatise is neither Oui nor Non
            // matches no branch and reaches the exception.
            if ((categorie_1_2_groupe == E_Categorie_CE.Admissions_Urgences_ReaReanimation && Is_climatise == RT_Oui_Non.Non) ||
                (categorie_1_2_groupe == E_Categorie_CE.Admissions_Urgences_ReaReanimation && Is_climatise == RT_Oui_Non.Oui && (aZoneMeteo != "H3" && aZoneMeteo != "H2D")))
            {
                return 900.0;
            }
            else if (categorie_1_2_groupe == E_Categorie_CE.Admissions_Urgences_ReaReanimation && Is_climatise == RT_Oui_Non.Oui && (aZoneMeteo == "H3" || aZoneMeteo == "H2D"))
            {
                return 1800.0;
            }
            else if (categorie_1_2_groupe == E_Categorie_CE.Hospitalisation_Urgences_ReaReanimation)
            {
                return 2200.0;
            }
            else
            {
                throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue ou ne correspond pas à cette typologie de bâtiment");
            }
        }


        /// <summary>
        /// Constant ceilings, independent of usage: Cep 72 and Cep_nr 63 below, alongside Bbio 68
        /// above.
        /// </summary>
        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 72.0;
        }


        public override double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 63.0;
        }


        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            // Only the two categories this typology handles are accepted; any other throws.
            if (aE_Categorie_Ce == E_Categorie_CE.Admissions_Urgences_ReaReanimation)
                return 1.1;
            else if (aE_Categorie_Ce == E_Categorie_CE.Hospitalisation_Urgences_ReaReanimation)
                return 1.4;
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }

        /// <summary>
        /// Same table shape as GetM_BGeo, with Cep values; for example, H2B above 800 m gives 0.50,
        /// and H2A or H2C below 400 m give -0.05.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Inferieur_400m)
            {
                if(aZoneMeteo == "H3")
                    return 0.3;
                else if (aZoneMeteo == "H2B")
                    return 0.0;
                else if (aZoneMeteo == "H2A")
                    return -0.05;
                else if (aZoneMeteo == "H2C")
                    return -0.05;
                else if (aZoneMeteo == "H1B")
                    return 0.15;
                else if (aZoneMeteo == "H1C")
                    return 0.1;
                else if (aZoneMeteo == "H1A")
                    return 0.05;
                else if (aZoneMeteo == "H2D")
                    return 0.4;

                throw new InputDataException("Zone météo inconnue");
            }

            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m)
            {
                if (aZoneMeteo == "H3")
                    return 0.1;
                else if (aZoneMeteo == "H2B")
                    return 0.2;
                else if (aZoneMeteo == "H2A")
                    return 0.15;
                else if (aZoneMeteo == "H2C")
                    return 0.1;
                else if (aZoneMeteo == "H1B")
                    return 0.3;
                else if (aZoneMeteo == "H1C")
                    return 0.3;
                else if (aZoneMeteo == "H1A")
                    return 0.3;
                else if (aZoneMeteo == "H2D")
                    return 0.3;

                throw new InputDataException("Zone météo inconnue");
            }

            if (aE_Classe_Altitude == E_Classe_Altitude.Supérieur_800m)
            {
                if (aZoneMeteo == "H3")
                    return 0.15;
                else if (aZoneMeteo == "H2B")
                    return 0.50;
                else if (aZoneMeteo == "H2A")
                    return 0.45;
                else if (aZoneMeteo == "H2C")
                    return 0.35;
                else if (aZoneMeteo == "H1B")
                    return 0.6;
                else if (aZoneMeteo == "H1C")
                    return 0.6;
                else if (aZoneMeteo == "H1A")
                    return 0.6;
                else if (aZoneMeteo == "H2D")
                    return 0.35;

                throw new InputDataException("Zone météo inconnue");
            }

            throw new InputDataException("Classe d'altitude inconnue");
        }


        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            // Steps of 0.1 per altitude class, a third of those in GetM_BAlt.
            if (aE_Classe_Altitude == E_Classe_Altitude.Inferieur_400m)
                return 0.0;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m)
                return 0.1;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Supérieur_800m)
                return 0.2;
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");

        }

        /// <summary>
        /// Attic and average-area modulations for Cep are zero in this typology.
        /// </summary>
        public override double GetM_CCombles(double aSREF_Groupe, double aS_combles, RT_Usage aRT_Usage)
        {
            return 0.0;
        }


        public override double GetM_CSurf_moy(double aCep_nr_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage)
        {
            return 0;
        }

        public override double GetM_CSurf_tot(double aCep_nr_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage)
        {
            // For example, 200 m² with aCep_nr_MaxMoyen 63 gives (12.5 - 5) / 63 ≈ 0.119. At 500
            // m² the numerator reaches zero, which matches the else branch.
            if (aSREF_Batiment_usage_zone <= 500)
            {
                return (12.5 - 0.025 * aSREF_Batiment_usage_zone) / aCep_nr_MaxMoyen;
            }
            else
            {
                return 0.0;
            }
        }


        public override double GetM_CCat(string aZoneMeteo, E_Categorie_CE aE_Categorie_CE, RT_Usage aRT_Usage)
        {
            // Only the hospitalisation category gets the 0.05 addition; the zone argument plays no
            // part.
            if (aE_Categorie_CE == E_Categorie_CE.Hospitalisation_Urgences_ReaReanimation)
            {
                return 0.05;
            }
            else
                return 0;
        }

        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            double MCGes_reseauch = 0.0;
            double MCGes_reseaufr = 0.0;
            double MCGes = 0.0;

            // Network CO2 contents are multiplied by 1000 before being compared with the 50, 100
            // and 150 band limits.
            double Pcep_reseauch = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000.0;
            double Pcep_reseaufr = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000.0;


            if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Oui && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Oui)
            {
                // Bands are tested in order, so boundary values fall into the earlier band:
                // exactly 50 gives 0.30, exactly 100 gives 0.20 and exactly 150 gives 0.10. A NaN
                // content fails every comparison and leaves the coefficient at 0.
                if (Pcep_reseauch <= 50.0) MCGes_reseauch = 0.30;
                else if (50.0 <= Pcep_reseauch && Pcep_reseauch <= 100.0) MCGes_reseauch = 0.20;
                else if (100.0 <= Pcep_reseauch && Pcep_reseauch <= 150.0) MCGes_reseauch = 0.10;
                else if (150.0 <= Pcep_reseauch) MCGes_reseauch = 0.00;

                if (Pcep_reseaufr <= 50.0) MCGes_reseaufr = 0.30;
                else if (50.0 <= Pcep_reseaufr && Pcep_reseaufr <= 100.0) MCGes_reseaufr = 0.20;
                else if (100.0 <= Pcep_reseaufr && Pcep_reseaufr <= 150.0) MCGes_reseaufr = 0.10;
                else if (150.0 <= Pcep_reseaufr) MCGes_reseaufr = 0.00;

                // When both networks are present, the two band values are averaged; for example, a
                // heating content of 0.08 (80, band 0.20) and a cooling content of 0.16 (160, band
                // 0.00) give 0.10.
                MCGes = (MCGes_reseauch + MCGes_reseaufr) / 2;
            }
            else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Oui)
            {
                if (Pcep_reseauch <= 50.0) MCGes = 0.30;
                else if (50.0 <= Pcep_reseauch && Pcep_reseauch <= 100.0) MCGes = 0.20;
                else if (100.0 <= Pcep_reseauch && Pcep_reseauch <= 150.0) MCGes = 0.10;
                else if (150.0 <= Pcep_reseauch) MCGes = 0.00;
            }
            else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Oui)
            {
                if (Pcep_reseaufr <= 50.0) MCGes = 0.30;
                else if (50.0 <= Pcep_reseaufr && Pcep_reseaufr <= 100.0) MCGes = 0.20;
                else if (100.0 <= Pcep_reseaufr && Pcep_reseaufr <= 150.0) MCGes = 0.10;
                else if (150.0 <= Pcep_reseaufr) MCGes = 0.00;
            }
            else
                MCGes = 0.00;

            return MCGes;
        }


        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            // Area threshold of 500 m², written as 0.5 * 1000.
            double Tep_MCsurf = 0.5 * 1000;

            if (aE_Categorie_Ce == E_Categorie_CE.Admissions_Urgences_ReaReanimation)
            {
                // The comparison is strict, but the formula is already zero at 500 m² (0.75 -
                // 0.75), so switching to 0 causes no jump; for example, 300 m² gives 0.75 - 0.45 =
                // 0.30.
                if (aSREF_Zone < Tep_MCsurf)
                    return 0.75 - 0.0015 * aSREF_Zone;
                else
                    return 0;
            }
            else if (aE_Categorie_Ce == E_Categorie_CE.Hospitalisation_Urgences_ReaReanimation)
            {
                // Same shape with a steeper slope; 0.80 - 0.0016 * 500 is also zero at the
                // threshold.
                if (aSREF_Zone < Tep_MCsurf)
                    return 0.80 - 0.0016 * aSREF_Zone;
                else
                    return 0;
            }
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul de Mcsurf.");
        }

        public override double Get_Coefficient_Multiplicatif_SHONRT()
        {
            // Fixed multiplier of 1.2 for this typology.
            return 1.2;
        }
    }
}
