using RT2012.Entree.Ecl;
using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using RT2012.Extensions;

namespace RT2012.Typologie
{
    // ------------------------------------------------
    // Restaurant scolaire à 3 repas jour (5/7 j/semaine)
    // ------------------------------------------------
    class Typologie_Restaurant_Scolaire_3_Repas_jour_5_7 : Typologie_Tertiaire
    {
        // Informations concernant les locaux
        public Typologie_Restaurant_Scolaire_3_Repas_jour_5_7()
            : base()
        {
            // Salles de restauration
            E_Locaux_Restaurant_3_Repas_jour_5_7 lLocaux = E_Locaux_Restaurant_3_Repas_jour_5_7.Cuisine;
            // This follows the same five-mode C1 layout as the other restaurant types; the order
            // must follow the Gest_Ecl enum values.
            m_C1[lLocaux.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            m_EIref[lLocaux.ToString()] = 200.0;

            // Cuisine
            lLocaux = E_Locaux_Restaurant_3_Repas_jour_5_7.Salle_De_Restaurant;
            // Dining rooms keep C1 at 1 in every mode, so lighting management never reduces their
            // reference lighting.
            m_C1[lLocaux.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            m_EIref[lLocaux.ToString()] = 200.0;

            // Locaux annexes
            lLocaux = E_Locaux_Restaurant_3_Repas_jour_5_7.Service;
            // Annex rooms use a reduced C1 in modes 1–4, from 0.06 down to 0.02.
            m_C1[lLocaux.ToString()] = new double[] { 1, 0.06, 0.05, 0.04, 0.02 };
            m_EIref[lLocaux.ToString()] = 200.0;
        }

        /// <summary>
        /// Le détecteur de présence ou d’occupation ne procure aucun gain pour le calcul de la consommation conventionnelle pour
        /// les bâtiments de type ‘Restaurant Scolaire à 3 repas par jour – 5/7 jours par semaine’
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            // The flag is turned off without regard to the argument.
            return false;
        }

        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // The key is the enum name of Locaux_Restaurant_3_Repas_jour_5_7, so a room not
            // registered above, or a mode index outside 0–4, throws.
            return ((double[])m_C1[aRTLocal.Locaux_Restaurant_3_Repas_jour_5_7.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // A room that was not registered produces a null entry, and unboxing it fails.
            return (double)m_EIref[aRTLocal.Locaux_Restaurant_3_Repas_jour_5_7.ToString()];
        }

        #region "Calcul par zone"
        /// <summary>
        /// Calcul du Bbio_MaxMoyen
        /// </summary>
        public override double GetBbio_MaxMoyen(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // These caps are higher than for one meal a day (75/85 against 50/60); an unset
            // category throws.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 75;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 85;
            else
                throw new RT2012.Extensions.InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
        }

        /// <summary>
        /// MBGEO : contrinution de la localisation géographique au Bbio;
        /// La position géographique de votre bâtiment en France (photo à gauche) peut impliquer des conditions climatiques très différentes. Ainsi un même bâtiment construit à Brest, peut consommer plus ou moins d'énergie que s'il est construit à Marseille. L'administration a donc prévu un facteur qui vous permettra de prendre en compte cette disparité climatique. Utilisez le tableau suivant pour repérer le facteur correspondant à votre position géographique.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // This value is overwritten in every branch or the method throws.
            double iM_BGeo = 0;

            // Every category except Petit_collectif_maison_groupee uses the second table.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                // Zone strings must match exactly and by case; anything else throws.
                if (aZoneMeteo == "H1A")
                    iM_BGeo = 1.1;
                else if (aZoneMeteo == "H1B")
                    iM_BGeo = 1.3;
                else if (aZoneMeteo == "H1C")
                    iM_BGeo = 1.1;
                else if (aZoneMeteo == "H2A")
                    iM_BGeo = 1.0;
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
                // Here H3 gives 1.1 for the second table, whereas it gives 1.0 in the one-meal
                // type.
                if (aZoneMeteo == "H1A")
                    iM_BGeo = 1.0;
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
                    iM_BGeo = 1.1;
                else
                    throw new RT2012.Extensions.InputDataException("Zone météo inconnue");
            }
            // The multiplier ranges from 0.7 to 1.3. For example, H1B raises the cap to 1.3 times
            // its base value.
            return iM_BGeo;
        }

        /// <summary>
        /// M_Balt : contribution de l'altitude au Bbio
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // This is an additive term: 0.0 at the lowest altitude class, 0.1–0.4 above it
            // depending on category.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.0;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                // The 201–400 m band splits by category here, while the one-meal type uses a flat
                // 0.2.
                if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                    return 0.2;
                else
                    return 0.1;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                    return 0.4;
                else
                    return 0.2;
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
        /// The cap is the same constant 50 with no adjustment inside this method.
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
            // An unset category throws, just as in GetBbio_MaxMoyen.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 2.6;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 3.2;
            else
                throw new RT2012.Extensions.InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }


        ///<summary>
        /// M_Cgeo : contribution de l'emplacement géographique
        /// </summary>  
        public override double GetM_CGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // This initial value is always replaced or the method throws.
            double iM_CGeo = 0;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                // This table is identical to the first-category M_CGeo table of the one-meal type.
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
                // Unknown or differently cased zone codes raise InputDataException.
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
            // The result lies between 0.9 and 1.2.
            return iM_CGeo;
        }
        /// <summary>
        /// M_Calt : contribution de l'altitude au BBIO
        /// </summary>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // The values match the one-meal type: at most 0.2 is added, above 400 m.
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
            // This is the same fixed coefficient of 1.2 as in the other restaurant types.
            return 1.2;
        }
        #endregion
    }
}
