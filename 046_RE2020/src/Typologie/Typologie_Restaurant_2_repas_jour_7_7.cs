/*
 * Holds the constants and lookup tables that the Typologie_Tertiaire overrides need for this
 * restaurant typology. After base() runs, the constructor stores three room types in the base m_C1
 * and m_EIref tables, keyed by E_Locaux_Restaurant_2_Repas_jour_7_7 names. getC1 and getEiref read
 * them back from the room type and lighting setting in an RT_Data_Eclairage. The remaining methods
 * keep no state and return a constant or a value picked from the altitude class, the zone string
 * or the CE category. Every value matches Typologie_Restaurant_2_Repas_jour_6_7 except the two
 * GetM_CType results.
 */
using RE2020.Entree.Bat;
using RE2020.Entree.Ecl;
using RE2020.Entree.Eex;
using RE2020.Extensions;

namespace RE2020.Typologie
{
    internal class Typologie_Restaurant_2_repas_jour_7_7 : Typologie_Tertiaire
    {
        #region Coefficients // 

        public Typologie_Restaurant_2_repas_jour_7_7() : base()
        {

            #region m_C1

            // The zero value of the enum is registered under its ToString text. getC1 and getEiref
            // must produce the same text from RT_Data_Eclairage, or the lookup finds no entry.
            E_Locaux_Restaurant_2_Repas_jour_7_7 lLocaux = 0;
            // C1 :                                                                        MAV,    SAV,  MAP,   SAP,  NA
            base.m_C1[lLocaux.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            // m_EIref is 200 for all three room types registered here.
            base.m_EIref[lLocaux.ToString()] = 200d;
            lLocaux = E_Locaux_Restaurant_2_Repas_jour_7_7.Bar1_Non_Servi_et_Buvette;
            // All ones, so this bar type has C1 equal to 1 under every lighting management index.
            base.m_C1[lLocaux.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            base.m_EIref[lLocaux.ToString()] = 200d;
            lLocaux = E_Locaux_Restaurant_2_Repas_jour_7_7.Salle_Consommation;
            // The consumption room is the only type with reduced C1. Index 0 is 1, and indexes 1
            // to 4 run 0.06, 0.05, 0.04 and 0.02.
            base.m_C1[lLocaux.ToString()] = new double[] { 1, 0.06, 0.05, 0.04, 0.02 };
            base.m_EIref[lLocaux.ToString()] = 200d;

            #endregion
        }

        /// <summary>
        /// Ignores aDelta_Trav and returns false every time.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }

        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // Picks the array stored under the room type's name, then the element at the integer
            // value of Gest_Ecl. For example, Salle_Consommation with Gest_Ecl equal to 4 gives
            // 0.02. An index outside 0 to 4 throws IndexOutOfRangeException. An unregistered room
            // type has no entry under its key.
            return ((double[])base.m_C1[aRTLocal.Locaux_Restaurant_2_Repas_jour_7_7.ToString()])[(int)aRTLocal.Gest_Ecl];
        }
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Uses the same key as getC1 and casts the stored value to double.
            return (double)base.m_EIref[aRTLocal.Locaux_Restaurant_2_Repas_jour_7_7.ToString()];
        }
        #endregion

        #region Bbio

        /// <summary>
        /// Constant 63; aRT_Usage is not read.
        /// </summary>
        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 63d;
        }

        /// <summary>
        /// The altitude class picks a branch, then an exact, case-sensitive comparison picks one of
        /// eight zone codes. A null or unlisted zone throws "Zone météo inconnue". Example: H1C
        /// with Inferieur400m returns 0.15. aRT_Usage is not read.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            #region Table Motif
            // Each zone's value increases across the three branches. For example, H2B gives 0,
            // then 0.3, then 0.65.
            if (aE_Classe_Altitude == E_Classe_Altitude.Inferieur400m)
            {
                if (aZoneMeteo == "H3") return -0.1;
                else if (aZoneMeteo == "H2B") return 0d;
                else if (aZoneMeteo == "H2A") return -0.1;
                else if (aZoneMeteo == "H2C") return -0.1;
                else if (aZoneMeteo == "H1B") return 0.2;
                else if (aZoneMeteo == "H1C") return 0.15;
                else if (aZoneMeteo == "H1A") return 0.1;
                else if (aZoneMeteo == "H2D") return 0d;
                else throw new InputDataException("Zone météo inconnue");
            } // fin si aE_Classe_Altitude == E_Classe_Altitude.Inferieur400m
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieur400m_Inferieur800m)
            {
                if (aZoneMeteo == "H3") return -0.05;
                else if (aZoneMeteo == "H2B") return 0.3;
                else if (aZoneMeteo == "H2A") return 0.2;
                else if (aZoneMeteo == "H2C") return 0.1;
                else if (aZoneMeteo == "H1B") return 0.5;
                else if (aZoneMeteo == "H1C") return 0.45;
                else if (aZoneMeteo == "H1A") return 0.4;
                else if (aZoneMeteo == "H2D") return 0.2;
                else throw new InputDataException("Zone météo inconnue");
            } // fin si aE_Classe_Altitude == E_Classe_Altitude.Superieur400m_Inferieur800m
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieur800m)
            {
                if (aZoneMeteo == "H3") return 0.15;
                else if (aZoneMeteo == "H2B") return 0.65;
                else if (aZoneMeteo == "H2A") return 0.6;
                else if (aZoneMeteo == "H2C") return 0.4;
                else if (aZoneMeteo == "H1B") return 0.85;
                else if (aZoneMeteo == "H1C") return 0.75;
                else if (aZoneMeteo == "H1A") return 0.8;
                else if (aZoneMeteo == "H2D") return 0.4;
                else throw new InputDataException("Zone météo inconnue");
            } // fin si aE_Classe_Altitude == E_Classe_Altitude.Superieur800m
            // Only an altitude class outside the three named members gets here.
            throw new InputDataException("Classe d'altitude inconnue");
            #endregion
        }

        /// <summary>
        /// Every category other than CE1 falls to the else value, so an unexpected category passes
        /// silently here but throws in GetM_CType.
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Inferieur400m)
            {
                return 0d;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieur400m_Inferieur800m)
            {
                // Superieur400m_Inferieur800m: CE1 0.2, any other category 0.
                if (aE_Categorie_Ce == E_Categorie_CE.CE1)
                    return 0.2;
                else
                    return 0d;
            }

            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieur800m)
            {
                // Superieur800m: CE1 0.4, any other category 0.1.
                if (aE_Categorie_Ce == E_Categorie_CE.CE1)
                    return 0.4;
                else
                    return 0.1;
            }
            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");

        }

        #endregion

        #region Cep

        /// <summary>
        /// Constant 75 for any usage.
        /// </summary>
        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 75d;
        }

        /// <summary>
        /// Only CE1 (6.6) and CE2 (9.2) are accepted; anything else throws InputDataException.
        /// </summary>
        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Categorie_Ce == E_Categorie_CE.CE1)
            {
                return 6.6d;
            }
            else if (aE_Categorie_Ce == E_Categorie_CE.CE2)
            {
                return 9.2d;
            }
            throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }


        #endregion

        #region Cep,ges

        /// <summary>
        /// Uses the layout and zone codes of GetM_BGeo with its own values. For example, H3 with
        /// Inferieur400m gives -0.2 here, against -0.1 in GetM_BGeo. Unknown zones and altitude
        /// classes throw.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            #region Table Motif
            if (aE_Classe_Altitude == E_Classe_Altitude.Inferieur400m)
            {
                if (aZoneMeteo == "H3") return -0.2;
                else if (aZoneMeteo == "H2B") return 0d;
                else if (aZoneMeteo == "H2A") return -0.05;
                else if (aZoneMeteo == "H2C") return -0.1;
                else if (aZoneMeteo == "H1B") return 0.15;
                else if (aZoneMeteo == "H1C") return 0.1;
                else if (aZoneMeteo == "H1A") return 0.1;
                else if (aZoneMeteo == "H2D") return -0.15;
                else throw new InputDataException("Zone météo inconnue");
            } // fin si aE_Classe_Altitude == E_Classe_Altitude.Inferieur400m
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieur400m_Inferieur800m)
            {
                if (aZoneMeteo == "H3") return -0.1;
                else if (aZoneMeteo == "H2B") return 0.3;
                else if (aZoneMeteo == "H2A") return 0.15;
                else if (aZoneMeteo == "H2C") return 0.05;
                else if (aZoneMeteo == "H1B") return 0.5;
                else if (aZoneMeteo == "H1C") return 0.4;
                else if (aZoneMeteo == "H1A") return 0.4;
                else if (aZoneMeteo == "H2D") return 0d;
                else throw new InputDataException("Zone météo inconnue");
            } // fin si aE_Classe_Altitude == E_Classe_Altitude.Superieur400m_Inferieur800m
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieur800m)
            {
                if (aZoneMeteo == "H3") return 0.15;
                else if (aZoneMeteo == "H2B") return 0.6;
                else if (aZoneMeteo == "H2A") return 0.55;
                else if (aZoneMeteo == "H2C") return 0.35;
                else if (aZoneMeteo == "H1B") return 0.85;
                else if (aZoneMeteo == "H1C") return 0.75;
                else if (aZoneMeteo == "H1A") return 0.75;
                else if (aZoneMeteo == "H2D") return 0.25;
                else throw new InputDataException("Zone météo inconnue");
            } // fin si aE_Classe_Altitude == E_Classe_Altitude.Superieur800m
            throw new InputDataException("Classe d'altitude inconnue");
            #endregion
        }

        /// <summary>
        /// Inferieur400m gives 0. Above it, CE1 gets 0.1, then 0.2, and any other category gets 0,
        /// then 0.1.
        /// </summary>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Inferieur400m)
            {
                return 0d;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieur400m_Inferieur800m)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.CE1)
                    return 0.1;
                else
                    return 0;
            }

            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieur800m)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.CE1)
                    return 0.2;
                else
                    return 0.1;
            }
            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");

        }

        /// <summary>
        /// Returns 0 without reading the group data.
        /// </summary>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            return 0d;
        }

        #endregion

        #region Cep,ges,eges

        /// <summary>
        /// Returns 0 for any arguments, so surface, dwelling count and category do not change the
        /// result.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            return 0d;
        }

        #endregion

        /// <summary>
        /// Fixed multiplier of 1.2 that takes no input.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_SHONRT()
        {
            return 1.2;
        }

    }
}
