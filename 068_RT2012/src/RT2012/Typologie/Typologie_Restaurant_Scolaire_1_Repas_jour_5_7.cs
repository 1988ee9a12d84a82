/*
 * Supplies fixed lookup values for a school restaurant serving one meal a day, five days out of
 * seven. The constructor fills the inherited m_C1 and m_EIref tables, keyed by the name of each
 * room enum value. getC1 and getEiref read those tables back for a lighting input, so construction
 * has to happen before any lookup. The Bbio and Cep methods return constants picked by the CE1/CE2
 * category, the weather zone string or the altitude class, and throw InputDataException for values
 * they do not recognise. The surface terms return 0.0 whatever their inputs.
 */
using RT2012.Entree.Ecl;
using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using RT2012.Extensions;

namespace RT2012.Typologie
{
    // --------------------------------------------
    // Restaurant scolaire à 1 repas jour (5/7 j/sem)
    // --------------------------------------------
    class Typologie_Restaurant_Scolaire_1_Repas_jour_5_7 : Typologie_Tertiaire
    {
        // Informations concernant les locaux
        public Typologie_Restaurant_Scolaire_1_Repas_jour_5_7()
            : base()
        {
            // Salles de restauration
            E_Locaux_Restaurant_1_Repas_5_7 lLocaux = E_Locaux_Restaurant_1_Repas_5_7.Cuisine;
            // Each array holds five C1 values, indexed by the integer value of Gest_Ecl in getC1,
            // so each array needs exactly five entries. Here every mode gives 1.
            m_C1[lLocaux.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            // Every room is given the same reference value of 200.0, so getEiref returns 200.0 for
            // any key set up here.
            m_EIref[lLocaux.ToString()] = 200.0;

            // Cuisine
            lLocaux = E_Locaux_Restaurant_1_Repas_5_7.Salle_De_Restaurant;
            // The values match the previous room's, so swapping these two blocks would not change
            // any result.
            m_C1[lLocaux.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            m_EIref[lLocaux.ToString()] = 200.0;

            // Locaux annexes
            lLocaux = E_Locaux_Restaurant_1_Repas_5_7.Service;
            // Only this room's C1 changes with lighting management. A Gest_Ecl of integer value 1
            // gives 0.06, and value 4 gives 0.02.
            m_C1[lLocaux.ToString()] = new double[] { 1, 0.06, 0.05, 0.04, 0.02 };
            m_EIref[lLocaux.ToString()] = 200.0;
        }

        /// <summary>
        /// Ignores aDelta_Trav and always returns false for this typology.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }

        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // The key is the room enum's name, matching how the constructor stored it. A Gest_Ecl
            // whose integer value is outside 0–4 would index past the five-element array.
            return ((double[])m_C1[aRTLocal.Locaux_Restaurant_1_Repas_5_7.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // The unboxing cast works because the constructor stored the value as a double
            // literal.
            return (double)m_EIref[aRTLocal.Locaux_Restaurant_1_Repas_5_7.ToString()];
        }
        #region "Calcul par zone"

        /// <summary>
        /// Calcul du Bbio_MaxMoyen
        /// </summary>
        public override double GetBbio_MaxMoyen(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Maps CE1 to 50 and CE2 to 60. Any other category value throws instead of returning a
            // default.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 50;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 60;
            else
                throw new RT2012.Extensions.InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
        }

        /// <summary>
        /// MBGEO : contrinution de la localisation géographique au Bbio;
        /// La position géographique de votre bâtiment en France (photo à gauche) peut impliquer des conditions climatiques très différentes. Ainsi un même bâtiment construit à Brest, peut consommer plus ou moins d'énergie que s'il est construit à Marseille. L'administration a donc prévu un facteur qui vous permettra de prendre en compte cette disparité climatique. Utilisez le tableau suivant pour repérer le facteur correspondant à votre position géographique.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Every branch below either assigns this or throws, so the initial 0 is never
            // returned.
            double iM_BGeo = 0;

            // Only CE1 is tested. CE2 and any other category value use the second table, so no
            // category error is raised here.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                // The zone comparisons are exact and case-sensitive, so "h1a" or " H1A" ends in
                // the unknown-zone exception.
                if (aZoneMeteo == "H1A")
                    iM_BGeo = 1.2;
                else if (aZoneMeteo == "H1B")
                    iM_BGeo = 1.4;
                else if (aZoneMeteo == "H1C")
                    iM_BGeo = 1.2;
                else if (aZoneMeteo == "H2A")
                    iM_BGeo = 1.1;
                else if (aZoneMeteo == "H2B")
                    iM_BGeo = 1.0;
                else if (aZoneMeteo == "H2C")
                    iM_BGeo = 0.9;
                else if (aZoneMeteo == "H2D")
                    iM_BGeo = 0.8;
                else if (aZoneMeteo == "H3")
                    iM_BGeo = 0.7;
                else
                    throw new RT2012.Extensions.InputDataException("Zone météo inconnue");
            }
            else
            {
                // Example: category CE2 with zone "H2D" gives 1.2, while CE1 with "H2D" gives 0.8.
                if (aZoneMeteo == "H1A")
                    iM_BGeo = 1.1;
                else if (aZoneMeteo == "H1B")
                    iM_BGeo = 1.3;
                else if (aZoneMeteo == "H1C")
                    iM_BGeo = 1.2;
                else if (aZoneMeteo == "H2A")
                    iM_BGeo = 1.0;
                else if (aZoneMeteo == "H2B")
                    iM_BGeo = 1.0;
                else if (aZoneMeteo == "H2C")
                    iM_BGeo = 1.0;
                else if (aZoneMeteo == "H2D")
                    iM_BGeo = 1.2;
                else if (aZoneMeteo == "H3")
                    iM_BGeo = 1.0;
                else
                    throw new RT2012.Extensions.InputDataException("Zone météo inconnue");
            }
            // The result is a single table value, for example 1.4 for CE1 in "H1B".
            return iM_BGeo;
        }

        /// <summary>
        /// M_Balt : contribution de l'altitude au Bbio
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // The two lower altitude classes give the same value for either category. Only above
            // 800 m does the result depend on CE1/CE2.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.0;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
                return 0.2;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                // Any non-CE1 category gets 0.4 here.
                if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                    return 0.5;
                else
                    return 0.4;
            }
            else
                throw new RT2012.Extensions.InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        // M_Bsurf : contribution de la surface au Bbio
        public override double GetM_BSurf(double aBbio_MaxMoyen, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // MAISON INDIVIDUELLE NON REONNU POUR CETTE CATEGORIE
            return 0.0;
        }

        /// <summary>
        /// Returns a constant 50, with no dependence on category, zone or altitude.
        /// </summary>
        public override double GetCep_MaxMoyen()
        {
            return 50;
        }

        #endregion

        #region "Calcul par bâtiment"

        /// <summary>
        /// Calcul du MCtype maximum moyen.
        /// </summary>
        public override double GetM_CType(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // CE1 gives 1.7 and CE2 gives 2.2. Other values throw with a message naming MCtype.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 1.7;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 2.2;
            else
                throw new RT2012.Extensions.InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }


        ///<summary>
        /// M_Cgeo : contribution de l'emplacement géographique
        /// </summary>  
        public override double GetM_CGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // As in GetM_BGeo, every path below assigns this or throws.
            double iM_CGeo = 0;
            // Non-CE1 categories fall through to the second table.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                // Example: CE1 in zone "H3" gives 0.9, and CE1 in "H1B" gives 1.2.
                if (aZoneMeteo == "H1A")
                    iM_CGeo = 1.1;
                else if (aZoneMeteo == "H1B")
                    iM_CGeo = 1.2;
                else if (aZoneMeteo == "H1C")
                    iM_CGeo = 1.1;
                else if (aZoneMeteo == "H2A")
                    iM_CGeo = 1.1;
                else if (aZoneMeteo == "H2B")
                    iM_CGeo = 1.0;
                else if (aZoneMeteo == "H2C")
                    iM_CGeo = 1.0;
                else if (aZoneMeteo == "H2D")
                    iM_CGeo = 1.0;
                else if (aZoneMeteo == "H3")
                    iM_CGeo = 0.9;
                else
                    throw new RT2012.Extensions.InputDataException("Zone météo inconnue");
            }
            else
            {
                // Example: CE2 in "H2D" gives 1.1, and CE2 in "H1A" gives 1.0.
                if (aZoneMeteo == "H1A")
                    iM_CGeo = 1.0;
                else if (aZoneMeteo == "H1B")
                    iM_CGeo = 1.1;
                else if (aZoneMeteo == "H1C")
                    iM_CGeo = 1.1;
                else if (aZoneMeteo == "H2A")
                    iM_CGeo = 1.0;
                else if (aZoneMeteo == "H2B")
                    iM_CGeo = 1.0;
                else if (aZoneMeteo == "H2C")
                    iM_CGeo = 1.0;
                else if (aZoneMeteo == "H2D")
                    iM_CGeo = 1.1;
                else if (aZoneMeteo == "H3")
                    iM_CGeo = 1.0;
                else
                    throw new RT2012.Extensions.InputDataException("Zone météo inconnue");
            }
            // Unknown zones never reach this return, because they throw above.
            return iM_CGeo;
        }
        /// <summary>
        /// M_Calt : contribution de l'altitude au BBIO
        /// </summary>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // From 0 to 400 m inclusive the result is 0.0 for every category.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.0;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                // Between 400 and 800 m only CE1 gets 0.1, and every other category gets 0.0.
                if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                    return 0.1;
                else
                    return 0.0;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                // Above 800 m, CE1 gets 0.2 and every other category gets 0.1.
                if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                    return 0.2;
                else
                    return 0.1;
            }
            else
                throw new RT2012.Extensions.InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// M_Cges : prise en compte du facteur surface dans le BBIO
        /// </summary>  
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            // MAISON INDIVIDUELLE NON REONNU POUR CETTE CATEGORIE
            return 0.0;
        }

        /// <summary>
        /// M_Csurf : contribution de la surface au BBIO
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // MAISON INDIVIDUELLE NON REONNU POUR CETTE CATEGORIE
            return 0.0;
        }

        /// <summary>
        /// Calcul du Bbio.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_De_Surface()
        {
            // Returns a constant 1.2 that takes no inputs.
            return 1.2;
        }
        #endregion
    }
}
