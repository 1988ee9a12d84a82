using RE2020.Entree.Bat;
using RE2020.Entree.Ecl;
using RE2020.Entree.Eex;
using RE2020.Extensions;

using CstbEnums = RE2020.Typologie.Typologie;

namespace RE2020.Typologie
{
    /// <summary>
    /// Classe représentant la typologie Restaurant_Scolaire_1_Repas_jour_5_7
    /// </summary>
    class Typologie_Restaurant_Scolaire_1_Repas_jour_5_7 : Typologie_Tertiaire
    {
        /// <summary>
        /// Constructeur de la classe Typologie_Restaurant_Scolaire_1_Repas_jour_5_7
        /// </summary>
        public Typologie_Restaurant_Scolaire_1_Repas_jour_5_7() : base()
        {
            /*AUTO - GEN - START*/
            /*WARNING : Generated code for typology Restaurant_Scolaire_1_Repas_jour_5_7*/
            E_Locaux_Restaurant_1_Repas_5_7 Restaurant_Local_1_Autre = E_Locaux_Restaurant_1_Repas_5_7.cResto_ECL_Local_1_Autre;
            // Each room type stores one coefficient per lighting-management mode. getC1 indexes
            // this array with (int)Gest_Ecl, so it must hold an entry, in enum order, for every
            // Gest_Ecl value that can reach it. Five are stored here, and entry 0 is 1 for every
            // room. The 1f literals convert exactly to 1.0 in a double array. A fractional value
            // written with an f suffix would not convert exactly, so fractions must stay double
            // literals.
            m_C1[Restaurant_Local_1_Autre.ToString()] = new double[] { 1f, 1f, 1f, 1f, 1f };
            // The key is the enum member name from ToString(), which is the form getC1 and
            // getEiref look up. A room type with no entry here has nothing to read. Every room of
            // this typology gets the same reference value, 200.
            m_EIref[Restaurant_Local_1_Autre.ToString()] = 200d;
            E_Locaux_Restaurant_1_Repas_5_7 Cuisine = E_Locaux_Restaurant_1_Repas_5_7.cResto_ECL_Cuisine;
            m_C1[Cuisine.ToString()] = new double[] { 1f, 1f, 1f, 1f, 1f };
            m_EIref[Cuisine.ToString()] = 200d;
            E_Locaux_Restaurant_1_Repas_5_7 Salle_manger = E_Locaux_Restaurant_1_Repas_5_7.cResto_ECL_Salle_manger;
            // Only the dining room is reduced for modes 1 to 4. For example, a Gest_Ecl that casts
            // to 3 gives 0.04 here but 1 for the kitchen or the other room.
            m_C1[Salle_manger.ToString()] = new double[] { 1f, 0.06, 0.05, 0.04, 0.02 };
            m_EIref[Salle_manger.ToString()] = 200d;
            /*AUTO - GEN - END*/
        }

        /// <summary>
        /// Modification de delta_trav en fonction des groupes d'éclairage (si besoin) pour le calcul de surveillance
        /// </summary>
        /// <param name="aDelta_Trav">Pas d'horaire donné par l'utilisateur</param>
        /// <returns>Pour cette typologie, on renvoi toujours false</returns>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            // The argument is ignored, so this typology never changes delta_trav for the
            // surveillance calculation.
            return false;
        }

        /// <summary>
        /// Permet de retourner le C1 en fonction de la zone spécifié dans l'enum de la typologie
        /// </summary>
        /// <param name="aRTLocal">Contient le type de local spécifique à la typologie</param>
        /// <returns></returns>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            /*AUTO - GEN - START*/
            /*WARNING : Generated code for typology Restaurant_Scolaire_1_Repas_jour_5_7*/
            return ((double[])m_C1[aRTLocal.Locaux_Restaurant_1_Repas_5_7.ToString()])[(int)aRTLocal.Gest_Ecl];
            /*AUTO - GEN - END*/
        }

        /// <summary>
        /// Permet de retourner le Eiref en fonction de la zone spécifié dans l'enum de la typologie
        /// </summary>
        /// <param name="aRTLocal">Contient le type de local spécifique à la typologie</param>
        /// <returns></returns>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            /*AUTO - GEN - START*/
            /*WARNING : Generated code for typology Restaurant_Scolaire_1_Repas_jour_5_7*/
            return (double)m_EIref[aRTLocal.Locaux_Restaurant_1_Repas_5_7.ToString()];
            /*AUTO - GEN - END*/
        }

        /// <summary>
        /// BbioMax moyen;
        /// Cépmax moyen;
        /// ENR min
        /// </summary>
        /// <param name="aRT_Usage">Non utiliser pour cette typologie</param>
        /// <returns></returns>
        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            // The value is fixed for the typology, and aRT_Usage is never read.
            return 63;
        }


        /// <summary>
        /// Coefficient du Bioclimatique géographique
        /// </summary>
        /// <param name="aZoneMeteo"></param>
        /// <param name="aE_Classe_Altitude"></param>
        /// <param name="aRT_Usage">Non utilisé pour cette typologie</param>
        /// <returns></returns>
        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            // The lookup goes by altitude class first, then by an exact, case-sensitive match of
            // the zone string against H1A, H1B, H1C, H2A, H2B, H2C, H2D and H3. A null, lowercase
            // or padded zone matches nothing and reaches the exception for its class. For example,
            // class 2 with H1B gives 0.5.
            if (aE_Classe_Altitude == E_Classe_Altitude.cClasseAltitude_Classe_altitude_1)
            {
                if (aZoneMeteo == "H3")
                {
                    return -0.1;
                }
                if (aZoneMeteo == "H2B")
                {
                    return 0;
                }
                if (aZoneMeteo == "H2A")
                {
                    return -0.1;
                }
                if (aZoneMeteo == "H2C")
                {
                    return -0.1;
                }
                if (aZoneMeteo == "H1B")
                {
                    return 0.2;
                }
                if (aZoneMeteo == "H1C")
                {
                    return 0.15;
                }
                if (aZoneMeteo == "H1A")
                {
                    return 0.1;
                }
                if (aZoneMeteo == "H2D")
                {
                    return 0;
                }
                // Each class block ends in its own throw, so an unknown zone never falls through
                // into another class's table.
                throw new InputDataException("Zone météo inconnue");
            }
            // Every zone's value rises from class 1 to class 2 to class 3. For example, H3 goes
            // -0.1, -0.05, then 0.15. Edits should keep each zone consistent across the three
            // blocks.
            if (aE_Classe_Altitude == E_Classe_Altitude.cClasseAltitude_Classe_altitude_2)
            {
                if (aZoneMeteo == "H3")
                {
                    return -0.05;
                }
                if (aZoneMeteo == "H2B")
                {
                    return 0.3;
                }
                if (aZoneMeteo == "H2A")
                {
                    return 0.2;
                }
                if (aZoneMeteo == "H2C")
                {
                    return 0.1;
                }
                if (aZoneMeteo == "H1B")
                {
                    return 0.5;
                }
                if (aZoneMeteo == "H1C")
                {
                    return 0.45;
                }
                if (aZoneMeteo == "H1A")
                {
                    return 0.4;
                }
                if (aZoneMeteo == "H2D")
                {
                    return 0.2;
                }
                throw new InputDataException("Zone météo inconnue");
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.cClasseAltitude_Classe_altitude_3)
            {
                if (aZoneMeteo == "H3")
                {
                    return 0.15;
                }
                if (aZoneMeteo == "H2B")
                {
                    return 0.65;
                }
                if (aZoneMeteo == "H2A")
                {
                    return 0.6;
                }
                if (aZoneMeteo == "H2C")
                {
                    return 0.4;
                }
                if (aZoneMeteo == "H1B")
                {
                    return 0.85;
                }
                if (aZoneMeteo == "H1C")
                {
                    return 0.75;
                }
                if (aZoneMeteo == "H1A")
                {
                    return 0.8;
                }
                if (aZoneMeteo == "H2D")
                {
                    return 0.4;
                }
                throw new InputDataException("Zone météo inconnue");
            }
            // This is reached for any altitude class other than the three handled; the lookup
            // never defaults to class 1.
            throw new InputDataException("Classe d'altitude inconnue");
        }

        /// <summary>
        /// Donne le coefficient altimétrique en fonction de la catégorie constructive et de l'alitutude pour l'usage
        /// </summary>
        /// <param name="aE_Classe_Altitude">Classe d'altitude du projet</param>
        /// <param name="aE_Categorie_Ce">Catégorie CE du projet</param>
        /// <returns>Le coefficient altimétrique pour l'usage</returns>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            // Here the category matters only in class 3, where CE1 gives 0.5 and any other value
            // gives 0.4, including CE2 or an unset category. Unlike GetM_CType, this method never
            // rejects the category.
            if (aE_Classe_Altitude == E_Classe_Altitude.cClasseAltitude_Classe_altitude_1)
            {
                return 0;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.cClasseAltitude_Classe_altitude_2)
            {
                // Class 2 gives 0.2 whatever the category.
                return 0.2;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.cClasseAltitude_Classe_altitude_3)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.cCatCE_CE1)
                {
                    return 0.5;
                }
                return 0.4;
            }
            else
            {
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
            }
        }


        /// <summary>
        /// Consommation totale d'énergie primaire maximum moyenne autorisée de l'usage
        /// </summary>
        /// <param name="aRT_Usage">Toutes les variables propres à la typologie</param>
        /// <returns>Le Cépmax de la typologie restauration scolaire (5 repas par semaine)</returns>
        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            // The ceiling is fixed for the typology, and the argument is not read.
            return 75;
        }

        /// <summary>
        /// Coefficient systeme constructif
        /// </summary>
        /// <param name="aE_Categorie_Ce"></param>
        /// <returns></returns>
        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            // Only CE1 and CE2 are accepted, and any other category throws instead of falling back
            // to a value. CE2 takes the larger coefficient: 2.2 against 1.7.
            if (aE_Categorie_Ce == E_Categorie_CE.cCatCE_CE1)
            {
                return 1.7;
            }
            else if (aE_Categorie_Ce == E_Categorie_CE.cCatCE_CE2)
            {
                return 2.2;
            }
            else
            {
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
            }
        }

        /// <summary>
        /// Coefficient climatique géographique pour la typologie
        /// </summary>
        /// <param name="aZoneMeteo"></param>
        /// <param name="aE_Classe_Altitude"></param>
        /// <param name="aRT_Usage">Argument non utilisé dans le cas de cette typologie</param>
        /// <returns></returns>
        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            // This has the same layout and zone rules as GetM_BGeo, but it is a separate table
            // with different numbers. For example, class 1 with H2D gives -0.15 here against 0 in
            // GetM_BGeo, so the two cannot share one table.
            if (aE_Classe_Altitude == E_Classe_Altitude.cClasseAltitude_Classe_altitude_1)
            {
                if (aZoneMeteo == "H3")
                {
                    return -0.2;
                }
                if (aZoneMeteo == "H2B")
                {
                    return 0;
                }
                if (aZoneMeteo == "H2A")
                {
                    return -0.05;
                }
                if (aZoneMeteo == "H2C")
                {
                    return -0.1;
                }
                if (aZoneMeteo == "H1B")
                {
                    return 0.15;
                }
                if (aZoneMeteo == "H1C")
                {
                    return 0.1;
                }
                if (aZoneMeteo == "H1A")
                {
                    return 0.1;
                }
                if (aZoneMeteo == "H2D")
                {
                    return -0.15;
                }
                // A zone missing from the list for a known class throws here instead of returning
                // 0.
                throw new InputDataException("Zone météo inconnue");
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.cClasseAltitude_Classe_altitude_2)
            {
                if (aZoneMeteo == "H3")
                {
                    return -0.1;
                }
                if (aZoneMeteo == "H2B")
                {
                    return 0.3;
                }
                if (aZoneMeteo == "H2A")
                {
                    return 0.15;
                }
                if (aZoneMeteo == "H2C")
                {
                    return 0.05;
                }
                if (aZoneMeteo == "H1B")
                {
                    return 0.5;
                }
                if (aZoneMeteo == "H1C")
                {
                    return 0.4;
                }
                if (aZoneMeteo == "H1A")
                {
                    return 0.4;
                }
                if (aZoneMeteo == "H2D")
                {
                    return 0;
                }
                throw new InputDataException("Zone météo inconnue");
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.cClasseAltitude_Classe_altitude_3)
            {
                if (aZoneMeteo == "H3")
                {
                    return 0.15;
                }
                if (aZoneMeteo == "H2B")
                {
                    return 0.6;
                }
                if (aZoneMeteo == "H2A")
                {
                    return 0.55;
                }
                if (aZoneMeteo == "H2C")
                {
                    return 0.35;
                }
                if (aZoneMeteo == "H1B")
                {
                    return 0.85;
                }
                if (aZoneMeteo == "H1C")
                {
                    return 0.75;
                }
                if (aZoneMeteo == "H1A")
                {
                    return 0.75;
                }
                if (aZoneMeteo == "H2D")
                {
                    return 0.25;
                }
                throw new InputDataException("Zone météo inconnue");
            }
            // This is reached only for an altitude class other than the three handled.
            throw new InputDataException("Classe d'altitude inconnue");
        }

        /// <summary>
        /// Coefficient climatique altimétrique pour le calcul du Cep max en fonction de la catégoi constructive
        /// </summary>
        /// <param name="aE_Classe_Altitude">Classe d'altitude du projet</param>
        /// <param name="aE_Categorie_Ce">Catégorie CE du projet</param>
        /// <returns>Le coefficient altimétrique pour le climatique énergie consommation</returns>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            // Class 1 adds nothing for any category. In classes 2 and 3, CE1 gets 0.1 more than
            // any other category: 0.1 against 0 in class 2, and 0.2 against 0.1 in class 3. An
            // unset category is treated like CE2.
            if (aE_Classe_Altitude == E_Classe_Altitude.cClasseAltitude_Classe_altitude_1)
            {
                return 0;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.cClasseAltitude_Classe_altitude_2)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.cCatCE_CE1)
                {
                    return 0.1;
                }
                return 0;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.cClasseAltitude_Classe_altitude_3)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.cCatCE_CE1)
                {
                    return 0.2;
                }
                return 0.1;
            }
            else
            {
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
            }
        }

        /// <summary>
        /// Majoration pour le Cépmax moyen pour un groupe de batiment 
        /// </summary>
        /// <param name="aRT_Data_Groupe">Tous les groupes du batiment</param>
        /// <returns>Le pourcentage de majoration, toujours 0 pour cette typologie</returns>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            // The groups are not read, so this typology never adds a group-based increase.
            return 0;
        }

        /// <summary>
        /// Majoration pour le Cépmax moyen pour un batiment
        /// </summary>
        /// <param name="aMCtype">Majoration pour le type de bâtiment calculée via la valeur m_C2 de la section source_regl de la table confort</param>
        /// <param name="aSREF_Zone">Valeur de surface de la zone du bâtiment</param>
        /// <param name="aNbLogement">Valeur du nombre de logement du bâtiment</param>
        /// <param name="aE_Categorie_Ce">Catégorie Constructif du bâtiment</param>
        /// <returns>Le pourcentage de majoration du Cépmax moyen pour la typologie en fonction des arguments</returns>
        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            // All four arguments are ignored, so surface, dwelling count and category never raise
            // the ceiling for this typology.
            return 0;
        }
        /// <summary>
        /// Retourne le modificateur pour le besoin d'éclairage en fonction de la sous typologie
        /// </summary>
        /// <returns></returns>
        public override double Get_Coefficient_Multiplicatif_SHONRT()
        {
            // This is a constant multiplier with no input.
            return 1.2;
        }
    }
}
