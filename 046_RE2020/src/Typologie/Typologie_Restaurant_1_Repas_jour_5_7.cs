/*
 * Supplies the constants and lookup tables that the Typologie_Tertiaire overrides need for this
 * restaurant typology. The constructor runs base() first and then fills the base m_C1 and m_EIref
 * tables. Each entry is keyed by the name of an E_Locaux_Restaurant_1_Repas_5_7 room type. getC1
 * and getEiref read those tables back, using the room type and lighting setting carried by an
 * RT_Data_Eclairage. Every other method keeps no state: it returns a constant or picks a value
 * from the altitude class, the zone string or the CE category. Unknown zones, unknown altitude
 * classes and, in GetM_CType, an unknown category throw InputDataException.
 */
using RE2020.Entree.Bat;
using RE2020.Entree.Ecl;
using RE2020.Entree.Eex;
using RE2020.Extensions;

namespace RE2020.Typologie
{
    internal class Typologie_Restaurant_1_Repas_jour_5_7 : Typologie_Tertiaire
    {
        #region Coefficients // 

        public Typologie_Restaurant_1_Repas_jour_5_7() : base()
        {
            #region m_C1

            // The enum's zero value is registered first, under whatever text ToString gives for
            // it. getC1 and getEiref build their keys with ToString on the same enum type, so the
            // keys match only because both sides convert the same way.
            E_Locaux_Restaurant_1_Repas_5_7 lLocaux = 0;
            // C1 :                                                      MAV,    SAV,  MAP,   SAP,  NA
            base.m_C1[lLocaux.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            // All three registered room types get an m_EIref of 200, so getEiref returns 200 for
            // any of them.
            base.m_EIref[lLocaux.ToString()] = 200d;
            lLocaux = E_Locaux_Restaurant_1_Repas_5_7.Bar1_Non_Servi_Non_Buvette;
            // The bar entry, like the zero-value entry, holds all ones, so C1 is 1 whatever the
            // lighting management index.
            base.m_C1[lLocaux.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            base.m_EIref[lLocaux.ToString()] = 200d;
            lLocaux = E_Locaux_Restaurant_1_Repas_5_7.Salle_Consommation;
            // Salle_Consommation is the only room type with C1 values below 1. Index 0 stays at 1,
            // and indexes 1 to 4 fall from 0.06 to 0.02 in the column order of the comment above.
            base.m_C1[lLocaux.ToString()] = new double[] { 1, 0.06, 0.05, 0.04, 0.02 };
            base.m_EIref[lLocaux.ToString()] = 200d;

            #endregion
        }

        /// <summary>
        /// aDelta_Trav is ignored, and every call returns false.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }

        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // Fetches the five-element array stored under the room type's name, then takes the
            // entry at the integer value of Gest_Ecl. For example, Salle_Consommation with
            // Gest_Ecl equal to 2 gives 0.05. A Gest_Ecl outside 0 to 4 reads past the array and
            // throws IndexOutOfRangeException. A room type not registered in the constructor has
            // no entry under its key.
            return ((double[])base.m_C1[aRTLocal.Locaux_Restaurant_1_Repas_5_7.ToString()])[(int)aRTLocal.Gest_Ecl];
        }
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Uses the same string key as getC1 and casts the stored value to double.
            return (double)base.m_EIref[aRTLocal.Locaux_Restaurant_1_Repas_5_7.ToString()];
        }
        #endregion

        #region Bbio

        /// <summary>
        /// Returns 63 for any usage; aRT_Usage is not read.
        /// </summary>
        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 63d;
        }

        /// <summary>
        /// Two-level lookup: the altitude class selects one of three branches, and the zone string
        /// then selects the value. The string comparisons are exact and case-sensitive, so "h1b" or
        /// a null zone reaches the throw. Example: H1B with Superieur800m returns 0.85. aRT_Usage
        /// is not read.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            #region Table Motif
            // In this table each zone's value rises from one altitude branch to the next. For
            // example, H3 gives -0.1, then -0.05, then 0.15.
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
            // Reached only when the altitude class matches none of the three named members.
            throw new InputDataException("Classe d'altitude inconnue");
            #endregion
        }

        /// <summary>
        /// Unlike GetM_CType, this method sends every category other than CE1 to the else value, so
        /// a category that is neither CE1 nor CE2 does not throw here.
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Inferieur400m)
            {
                return 0d;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieur400m_Inferieur800m)
            {
                // Superieur400m_Inferieur800m: CE1 gets 0.3, and every other category gets 0.
                if (aE_Categorie_Ce == E_Categorie_CE.CE1)
                    return 0.3d;
                else
                    return 0d;
            }

            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieur800m)
            {
                // Superieur800m: CE1 gets 0.6, and every other category gets 0.2.
                if (aE_Categorie_Ce == E_Categorie_CE.CE1)
                    return 0.6d;
                else
                    return 0.2d;
            }
            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");

        }

        #endregion

        #region Cep

        /// <summary>
        /// Returns 75 for any usage; the argument is not read.
        /// </summary>
        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 75d;
        }

        /// <summary>
        /// Accepts only CE1, which gives 3.6, and CE2, which gives 5. Any other category value
        /// throws InputDataException.
        /// </summary>
        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Categorie_Ce == E_Categorie_CE.CE1)
            {
                return 3.6d;
            }
            else if (aE_Categorie_Ce == E_Categorie_CE.CE2)
            {
                return 5d;
            }
            throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }


        #endregion

        #region Cep,ges

        /// <summary>
        /// Same layout and the same eight zone codes as GetM_BGeo, but with its own values. For
        /// example, H2D with Inferieur400m gives -0.15 here, against 0 in GetM_BGeo. Unknown zones
        /// and altitude classes throw the same way.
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
        /// Superieur400m_Inferieur800m returns 0.1 whatever the category. Only Superieur800m looks
        /// at the category: CE1 gets 0.3, and all others get 0.1.
        /// </summary>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Inferieur400m)
            {
                return 0d;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieur400m_Inferieur800m)
            {
                return 0.1d;
            }

            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieur800m)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.CE1)
                    return 0.3;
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
        /// Returns 0 whatever the arguments, so aMCtype, aSREF_Zone, aNbLogement and the category
        /// have no effect for this typology.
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
