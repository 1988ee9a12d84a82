/*
 * Provides the constants and lookup tables that the Typologie_Tertiaire overrides need for this
 * restaurant typology. The constructor, after base() runs, writes three room types into the base
 * m_C1 and m_EIref tables. The keys are E_Locaux_Restaurant_2_Repas_jour_6_7 names. getC1 and
 * getEiref later look those keys up from the room type and lighting setting held by an
 * RT_Data_Eclairage. The other methods are stateless: each returns a constant or chooses a value
 * from the altitude class, the zone string or the CE category. Unknown zones and altitude classes
 * throw InputDataException, as does an unknown category in GetM_CType.
 */
using RE2020.Entree.Bat;
using RE2020.Entree.Ecl;
using RE2020.Entree.Eex;
using RE2020.Extensions;

namespace RE2020.Typologie
{
    internal class Typologie_Restaurant_2_Repas_jour_6_7 : Typologie_Tertiaire
    {
        #region Coefficients // 

        public Typologie_Restaurant_2_Repas_jour_6_7() : base()
        {

            #region m_C1

            // Assigning 0 gives the enum's zero value. It is stored under the text its ToString
            // returns, which must equal the text getC1 and getEiref produce from RT_Data_Eclairage
            // for a lookup to hit.
            E_Locaux_Restaurant_2_Repas_jour_6_7 lLocaux = 0;
            // C1 :                                                                        MAV,    SAV,  MAP,   SAP,  NA
            base.m_C1[lLocaux.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            // Every registered room type here gets 200 in m_EIref.
            base.m_EIref[lLocaux.ToString()] = 200d;
            lLocaux = E_Locaux_Restaurant_2_Repas_jour_6_7.Bar1_Non_Servi_et_Buvette;
            // All ones, so for this bar type C1 does not depend on the lighting management index.
            base.m_C1[lLocaux.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            base.m_EIref[lLocaux.ToString()] = 200d;
            lLocaux = E_Locaux_Restaurant_2_Repas_jour_6_7.Salle_Consommation;
            // Only the consumption room scales C1 down. Index 0 keeps 1, and indexes 1 to 4 give
            // 0.06, 0.05, 0.04 and 0.02 in the column order noted above.
            base.m_C1[lLocaux.ToString()] = new double[] { 1, 0.06, 0.05, 0.04, 0.02 };
            base.m_EIref[lLocaux.ToString()] = 200d;

            #endregion
        }

        /// <summary>
        /// The argument is ignored, and the result is false for every call.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }

        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // Takes the array stored under the room type's name and indexes it with the integer
            // value of Gest_Ecl. For example, Salle_Consommation with Gest_Ecl equal to 3 returns
            // 0.04. A Gest_Ecl outside 0 to 4 throws IndexOutOfRangeException. A room type that
            // the constructor did not register has no entry under its key.
            return ((double[])base.m_C1[aRTLocal.Locaux_Restaurant_2_Repas_jour_6_7.ToString()])[(int)aRTLocal.Gest_Ecl];
        }
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Reads with the same key as getC1 and casts the stored value to double.
            return (double)base.m_EIref[aRTLocal.Locaux_Restaurant_2_Repas_jour_6_7.ToString()];
        }
        #endregion

        #region Bbio

        /// <summary>
        /// Constant 63; the usage argument is unused.
        /// </summary>
        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 63d;
        }

        /// <summary>
        /// The altitude class selects a branch, and the zone string then selects the value by
        /// exact, case-sensitive comparison against eight codes. Any other string, including null,
        /// ends in the zone exception. Example: H2C with Superieur400m_Inferieur800m returns 0.1.
        /// aRT_Usage is not read.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            #region Table Motif
            // For each zone the value grows from this branch to the next two. For example, H1A
            // gives 0.1, then 0.4, then 0.8.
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
            // Reached only for an altitude class outside the three named members.
            throw new InputDataException("Classe d'altitude inconnue");
            #endregion
        }

        /// <summary>
        /// Any category other than CE1 takes the else value, so an unexpected category is not
        /// rejected here, unlike in GetM_CType.
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Inferieur400m)
            {
                return 0d;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieur400m_Inferieur800m)
            {
                // Superieur400m_Inferieur800m: 0.2 for CE1, 0 for every other category.
                if (aE_Categorie_Ce == E_Categorie_CE.CE1)
                    return 0.2d;
                else
                    return 0d;
            }

            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieur800m)
            {
                // Superieur800m: 0.4 for CE1, 0.1 for every other category.
                if (aE_Categorie_Ce == E_Categorie_CE.CE1)
                    return 0.4d;
                else
                    return 0.1d;
            }
            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");

        }

        #endregion

        #region Cep

        /// <summary>
        /// Constant 75 whatever the usage.
        /// </summary>
        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 75d;
        }

        /// <summary>
        /// Only CE1 (6) and CE2 (8.2) are accepted; any other category throws InputDataException.
        /// </summary>
        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Categorie_Ce == E_Categorie_CE.CE1)
            {
                return 6d;
            }
            else if (aE_Categorie_Ce == E_Categorie_CE.CE2)
            {
                return 8.2d;
            }
            throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }


        #endregion

        #region Cep,ges

        /// <summary>
        /// Follows the layout and zone list of GetM_BGeo with a separate table. For example, H2A
        /// with Superieur800m returns 0.55 here, against 0.6 in GetM_BGeo. Zones and altitude
        /// classes outside the table throw.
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
        /// Both non-zero branches depend on the category. CE1 gets 0.1 in
        /// Superieur400m_Inferieur800m and 0.2 in Superieur800m. Any other category gets 0, then
        /// 0.1.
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
        /// Always 0; the group data is not read.
        /// </summary>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            return 0d;
        }

        #endregion

        #region Cep,ges,eges

        /// <summary>
        /// Returns 0 and ignores all four arguments, so this term adds nothing for this typology.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            return 0d;
        }

        #endregion
        /// <summary>
        /// Fixed multiplier of 1.2 with no inputs.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_SHONRT()
        {
            return 1.2;
        }

    }
}
