/*
 * Gives the lighting tables and coefficients for one tertiary typology. The constructor fills the
 * inherited m_C1 and m_EIref tables by room-kind name for getC1 and getEiref to read. The other
 * overrides map a CE1/CE2 category, a zone string or an altitude class to fixed numbers. Several
 * throw InputDataException on a value they do not list, while GetM_CGes, GetM_BSurf and GetM_CSurf
 * return 0 whatever their input.
 */
using RT2012.Entree.Bat;
using RT2012.Entree.Ecl;
using RT2012.Entree.Eex;
using RT2012.Extensions;

namespace RT2012.Typologie
{
    class Typologie_Hotel_1s_2s_jour : Typologie_Tertiaire
    {
        /// <summary>
        /// Registers four room kinds under their enum names, the same keys getC1 and getEiref use;
        /// each C1 row must hold exactly m_Tableau_C1_Size values.
        /// </summary>
        public Typologie_Hotel_1s_2s_jour()
            : base()
        {
            E_Locaux_Hotel_1_ou_2etoiles_Jour E_Local;
            E_Local = E_Locaux_Hotel_1_ou_2etoiles_Jour.Bureau_Standard;
            // Bureau_Standard and Sanitaires_Collectifs share the row 1, 0.8, 0.75, 0.7, 0.6 but
            // differ in EIref, 500 against 100.
            m_C1[E_Local.ToString()] = new double[m_Tableau_C1_Size] { 1, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[E_Local.ToString()] = 500;

            E_Local = E_Locaux_Hotel_1_ou_2etoiles_Jour.Salle_A_Manger;
            m_C1[E_Local.ToString()] = new double[m_Tableau_C1_Size] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[E_Local.ToString()] = 200;

            E_Local = E_Locaux_Hotel_1_ou_2etoiles_Jour.Sanitaires_Collectifs;
            m_C1[E_Local.ToString()] = new double[m_Tableau_C1_Size] { 1, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[E_Local.ToString()] = 100;

            E_Local = E_Locaux_Hotel_1_ou_2etoiles_Jour.Accueil_Circulation;
            // A row of 1s makes C1 for this kind independent of Gest_Ecl.
            m_C1[E_Local.ToString()] = new double[m_Tableau_C1_Size] { 1, 1, 1, 1, 1 };
            m_EIref[E_Local.ToString()] = 200;
        }

        /// <summary>
        /// Ignores its argument and always returns false.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }
        /// <summary>
        /// Keyed by Locaux_Hotel_1_ou_2etoiles_Jour; the integer value of Gest_Ecl picks the
        /// column, and values outside 0 to 4 throw. Example: Salle_A_Manger at 3 gives 0.6.
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            return ((double[])m_C1[aRTLocal.Locaux_Hotel_1_ou_2etoiles_Jour.ToString()])[(int)aRTLocal.Gest_Ecl];
        }
        /// <summary>
        /// Returns the EIref set in the constructor, e.g. 200 for Accueil_Circulation.
        /// </summary>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            return (double)m_EIref[aRTLocal.Locaux_Hotel_1_ou_2etoiles_Jour.ToString()];
        }

        public override double Get_Nb_Bouchon()
        {
            return 2;
        }
        /// <summary>
        /// CE1 gives 110, CE2 gives 140, and any other category throws InputDataException.
        /// </summary>
        public override double GetBbio_MaxMoyen(RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 110.0;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 140.0;
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
        }

        /// <summary>
        /// CE1 selects the first zone table and every other category the second; zones match by
        /// exact string, and unlisted ones throw. Example: CE1 with "H3" gives 0.8, CE2 with "H1C"
        /// gives 1.2.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double M_BGeo = 0;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aZoneMeteo == "H1A")
                    M_BGeo = 1.1;
                else if (aZoneMeteo == "H1B")
                    M_BGeo = 1.3;
                else if (aZoneMeteo == "H1C")
                    M_BGeo = 1.1;
                else if (aZoneMeteo == "H2A")
                    M_BGeo = 1.1;
                else if (aZoneMeteo == "H2B")
                    M_BGeo = 1.0;
                else if (aZoneMeteo == "H2C")
                    M_BGeo = 1.0;
                else if (aZoneMeteo == "H2D")
                    M_BGeo = 0.9;
                else if (aZoneMeteo == "H3")
                    M_BGeo = 0.8;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                if (aZoneMeteo == "H1A")
                    M_BGeo = 1.0;
                else if (aZoneMeteo == "H1B")
                    M_BGeo = 1.2;
                else if (aZoneMeteo == "H1C")
                    M_BGeo = 1.2;
                else if (aZoneMeteo == "H2A")
                    M_BGeo = 1.0;
                else if (aZoneMeteo == "H2B")
                    M_BGeo = 1.0;
                else if (aZoneMeteo == "H2C")
                    M_BGeo = 1.0;
                else if (aZoneMeteo == "H2D")
                    M_BGeo = 1.2;
                else if (aZoneMeteo == "H3")
                    M_BGeo = 1.0;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            return M_BGeo;
        }

        /// <summary>
        /// The category argument is not read: the three altitude classes give 0, 0.1 and 0.2, and
        /// anything else throws InputDataException.
        /// </summary>
        public override double GetM_BAlt(RT2012.Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Classe_Altitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.0;
            else if (aE_Classe_Altitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_400m_et_800m_inclus)
                return 0.1;
            else if (aE_Classe_Altitude == RT2012.Entree.Eex.E_Classe_Altitude.Superieure_a_800m)
                return 0.2;
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// Returns 0 for every input.
        /// </summary>
        public override double GetM_BSurf(double aBbio_MaxMoyen, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            return (0.0);
        }

        public override double GetCep_MaxMoyen()
        {
            return 50.0;
        }

        /// <summary>
        /// CE1 gives 3.3, CE2 gives 4.0, and any other category throws InputDataException.
        /// </summary>
        public override double GetM_CType(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 3.3;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 4.0;
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }

        /// <summary>
        /// Same lookup scheme as GetM_BGeo with its own values. Example: "H2D" gives 0.9 under CE1
        /// but 1.1 under any other category.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double M_CGeo = 0;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aZoneMeteo == "H1A")
                    M_CGeo = 1.1;
                else if (aZoneMeteo == "H1B")
                    M_CGeo = 1.2;
                else if (aZoneMeteo == "H1C")
                    M_CGeo = 1.1;
                else if (aZoneMeteo == "H2A")
                    M_CGeo = 1.1;
                else if (aZoneMeteo == "H2B")
                    M_CGeo = 1.0;
                else if (aZoneMeteo == "H2C")
                    M_CGeo = 1.0;
                else if (aZoneMeteo == "H2D")
                    M_CGeo = 0.9;
                else if (aZoneMeteo == "H3")
                    M_CGeo = 0.9;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                if (aZoneMeteo == "H1A")
                    M_CGeo = 1.0;
                else if (aZoneMeteo == "H1B")
                    M_CGeo = 1.1;
                else if (aZoneMeteo == "H1C")
                    M_CGeo = 1.1;
                else if (aZoneMeteo == "H2A")
                    M_CGeo = 1.0;
                else if (aZoneMeteo == "H2B")
                    M_CGeo = 1.0;
                else if (aZoneMeteo == "H2C")
                    M_CGeo = 1.0;
                else if (aZoneMeteo == "H2D")
                    M_CGeo = 1.1;
                else if (aZoneMeteo == "H3")
                    M_CGeo = 1.0;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            return M_CGeo;
        }

        /// <summary>
        /// Same values as GetM_BAlt, and the category is likewise not read.
        /// </summary>
        public override double GetM_CAlt(RT2012.Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Classe_Altitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.0;
            else if (aE_Classe_Altitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_400m_et_800m_inclus)
                return 0.1;
            else if (aE_Classe_Altitude == RT2012.Entree.Eex.E_Classe_Altitude.Superieure_a_800m)
                return 0.2;
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// Ignores the group data and returns 0, so wood energy and network connections never
        /// change this factor here.
        /// </summary>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            return (0.0);
        }


        /// <summary>
        /// Returns 0 for every input.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            return (0.0);
        }

        /// <summary>
        /// Constant 1.1 for this typology.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_De_Surface()
        {
            return 1.1;
        }



    }
}
