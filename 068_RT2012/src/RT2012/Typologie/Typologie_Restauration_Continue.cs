using RT2012.Entree.Ecl;
using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using RT2012.Extensions;

namespace RT2012.Typologie
{
    // ------------------------------------------------
    // Restauration continue
    // ------------------------------------------------
    class Typologie_Restauration_Continue : Typologie_Tertiaire
    {
        // Informations concernant les locaux
        public Typologie_Restauration_Continue()
            : base()
        {
            // Salles de restauration
            E_Locaux_Restauration_Continue lLocaux = E_Locaux_Restauration_Continue.Cuisine;
            // There are five C1 entries, one per Gest_Ecl mode, and the order must follow the enum
            // values.
            m_C1[lLocaux.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            m_EIref[lLocaux.ToString()] = 200.0;

            // Cuisine
            lLocaux = E_Locaux_Restauration_Continue.Salle_De_Restaurant;
            // Dining rooms keep a C1 of 1 in every mode.
            m_C1[lLocaux.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            m_EIref[lLocaux.ToString()] = 200.0;

            // Locaux annexes
            lLocaux = E_Locaux_Restauration_Continue.Service;
            // In annex rooms, mode 4 gives 0.02, which is two percent of the reference lighting.
            m_C1[lLocaux.ToString()] = new double[] { 1, 0.06, 0.05, 0.04, 0.02 };
            m_EIref[lLocaux.ToString()] = 200.0;
        }

        /// <summary>
        /// Le détecteur de présence ou d’occupation ne procure aucun gain pour le calcul de la consommation conventionnelle pour
        /// les bâtiments de type ‘Restauration Continue’
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            // The detector brings no gain for this type, so the flag is always false.
            return false;
        }

        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // Rooms that were not registered, or a mode outside 0–4, throw at this lookup.
            return ((double[])m_C1[aRTLocal.Locaux_Restauration_Continue.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        /// <summary>
        /// The value is unboxed from the table, so a missing room fails here.
        /// </summary>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // All three registered rooms share the same EIref of 200.0.
            return (double)m_EIref[aRTLocal.Locaux_Restauration_Continue.ToString()];
        }
        #region "Calcul par zone"
        /// <summary>
        /// Calcul du Bbio_MaxMoyen
        /// </summary>
        public override double GetBbio_MaxMoyen(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // These caps are the highest of the three types (140/240), and an unset category
            // throws.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 140;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 240;
            else
                throw new RT2012.Extensions.InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
        }

        /// <summary>
        /// MBGEO : contrinution de la localisation géographique au Bbio;
        /// La position géographique de votre bâtiment en France (photo à gauche) peut impliquer des conditions climatiques très différentes. Ainsi un même bâtiment construit à Brest, peut consommer plus ou moins d'énergie que s'il est construit à Marseille. L'administration a donc prévu un facteur qui vous permettra de prendre en compte cette disparité climatique. Utilisez le tableau suivant pour repérer le facteur correspondant à votre position géographique.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // This value is always overwritten or the method throws.
            double iM_BGeo = 0;

            // Every category except Petit_collectif_maison_groupee uses the second table.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                // The comparison is exact and case-sensitive, and unknown zones throw.
                if (aZoneMeteo == "H1A")
                    iM_BGeo = 1.1;
                else if (aZoneMeteo == "H1B")
                    iM_BGeo = 1.3;
                else if (aZoneMeteo == "H1C")
                    iM_BGeo = 1.2;
                else if (aZoneMeteo == "H2A")
                    iM_BGeo = 1.1;
                else if (aZoneMeteo == "H2B")
                    iM_BGeo = 1.0;
                else if (aZoneMeteo == "H2C")
                    iM_BGeo = 0.9;
                else if (aZoneMeteo == "H2D")
                    iM_BGeo = 0.9;
                else if (aZoneMeteo == "H3")
                    iM_BGeo = 0.7;
                else
                    throw new RT2012.Extensions.InputDataException("Zone météo inconnue");
            }
            else
            {
                // In the second table, H1B gives 1.2 here, compared with 1.3 in both school types.
                if (aZoneMeteo == "H1A")
                    iM_BGeo = 1.0;
                else if (aZoneMeteo == "H1B")
                    iM_BGeo = 1.2;
                else if (aZoneMeteo == "H1C")
                    iM_BGeo = 1.1;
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
            // The multiplier lies between 0.7 and 1.3.
            return iM_BGeo;
        }

        /// <summary>
        /// M_Balt : contribution de l'altitude au Bbio
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // This term is added, not multiplied: it is 0.0 at the lowest altitude class.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.0;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                // At 201–400 m the collective category adds nothing.
                if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                    return 0.2;
                else
                    return 0.0;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                // Above 400 m it adds 0.4 or 0.1 depending on category.
                if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                    return 0.4;
                else
                    return 0.1;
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
        /// The cap is the same 50 as in the other types.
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
            // A value of 10 for the collective category, far above the school types; an unset
            // category throws.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 6.8;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 10;
            else
                throw new RT2012.Extensions.InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }


        ///<summary>
        /// M_Cgeo : contribution de l'emplacement géographique
        /// </summary>  
        public override double GetM_CGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // The initial value is always overwritten or the method throws.
            double iM_CGeo = 0;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                // This table is identical to the first-category tables of both school types.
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
                // This differs from the school types for H2D (1.2) and H3 (1.1).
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
                    iM_CGeo = 1.2;
                else if (aZoneMeteo == "H3")
                    iM_CGeo = 1.1;
                else
                    throw new RT2012.Extensions.InputDataException("Zone météo inconnue");
            }
            // The result lies between 0.9 and 1.2.
            return iM_CGeo;
        }
        /// <summary>
        /// M_Calt : contribution de l'altitude au BBIO
        /// </summary>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // An unrecognised altitude class throws.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.0;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                // The middle altitude band adds 0.0 for the collective category.
                if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                    return 0.1;
                else
                    return 0.0;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                // Above 400 m it adds 0.2 or 0.1 depending on category.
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
            // This is a fixed coefficient of 1.2 that takes no inputs.
            return 1.2;
        }
        #endregion
    }
}
