/*
 * Turns an RT_Usage value into the typology object that holds that usage's coefficient tables and
 * limit values. Callers build the factory and call Create. Each private helper creates one
 * concrete subclass of Typologie_Base, so every call returns a new, separate instance. Create runs
 * a chain of equality tests and calls the helper for the matching usage. It then writes the usage
 * back onto the result, so later code can read which usage produced it. The factory holds no state
 * between calls.
 */
using RT2012.Extensions;

namespace RT2012.Typologie
{
    /// <summary>
    /// Has no fields, so one factory can serve any number of Create calls in any order.
    /// </summary>
    internal class Fabrique_Typologie
    {
        public Fabrique_Typologie()
        {}

        /// <summary>
        /// One private helper per concrete typology. Only Create calls them, so adding a typology
        /// means adding a helper here and a branch in Create.
        /// </summary>
        private Typologie.Typologie_Base Create_Aeroport()
        {
            return new Typologie_Aeroport();
        }

        private Typologie.Typologie_Base Create_Hopital_partie_jour()
        {
            return new Typologie_Hopital_Jour();
        }
        private Typologie.Typologie_Base Create_Hopital_partie_nuit()
        {
            return new Typologie_Hopital_Nuit();
        }
        /// <summary>
        /// Reached from RT_Usage.Residence_medicalisee. The class it returns,
        /// Typologie_Etablissement_Sanitaire_Avec_Hebergement, does not share the usage's name.
        /// </summary>
        private Typologie.Typologie_Base Create_Residence_medicalisee()
        {
            return new Typologie_Etablissement_Sanitaire_Avec_Hebergement();
        }
        private Typologie.Typologie_Base Create_Gymnase_Scolaire()
        {
            return new Typologie_Gymnase_Scolaire();
        }
        private Typologie.Typologie_Base Create_CC_Magazin_ZI()
        {
            return new Typologie_Centre_Commerciel_Magasin_ZI();
        }
        private Typologie.Typologie_Base Create_Restauration_3RJ57()
        {
            return new Typologie_Restaurant_Scolaire_3_Repas_jour_5_7();
        }
        private Typologie.Typologie_Base Create_Restauration_2RJ67()
        {
            return new Typologie_Restaurant_2_Repas_jour_6_7();
        }
        private Typologie.Typologie_Base Create_Restauration_2RJ77()
        {
            return new Typologie_Restaurant_2_repas_jour_7_7();
        }
        private Typologie.Typologie_Base Create_Restauration_1RJ57()
        {
            return new Typologie_Restaurant_1_Repas_jour_5_7();
        }
        private Typologie.Typologie_Base Create_Restauration_Scolaire_1RJ57()
        {
            return new Typologie_Restaurant_Scolaire_1_Repas_jour_5_7();
        }
        private Typologie.Typologie_Base Create_Restauration_Continue()
        {
            return new Typologie_Restauration_Continue();
        }
        private Typologie.Typologie_Base Create_Immeuble_bureau()
        {
            return new Typologie_Immeuble_bureaux();
        }
        private Typologie.Typologie_Base Create_hotel_3s_4s_jour()
        {
            return new Typologie_Hotel_3s_4s_Jour();
        }
        private Typologie.Typologie_Base Create_hotel_1s_2s_jour()
        {
            return new Typologie_Hotel_1s_2s_jour();
        }
        private Typologie.Typologie_Base Create_hotel_4s_nuit()
        {
            return new Typologie_Hotel_4s_Nuit();
        }
        private Typologie.Typologie_Base Create_hotel_3s_nuit()
        {
            return new Typologie_Hotel_3s_Nuit();
        }
        private Typologie.Typologie_Base Create_hotel_2s_nuit()
        {
            return new Typologie_Hotel_2s_Nuit();
        }
        private Typologie.Typologie_Base Create_hotel_1s_nuit()
        {
            return new Typologie_Hotel_1s_Nuit();
        }
        /// <summary>
        /// Reached from RT_Usage.Occupation_Continue, so that usage gets the Typologie_Foyer_JT
        /// tables.
        /// </summary>
        private Typologie.Typologie_Base Create_Foyer_JT()
        {
            return new Typologie_Foyer_JT();
        }
        private Typologie.Typologie_Base Create_Universite()
        {
            return new Typologie_Universite();
        }
        private Typologie.Typologie_Base Create_Secondaire_nuit()
        {
            return new Typologie_Secondaire_Nuit();
        }
        private Typologie.Typologie_Base Create_Secondaire_jour()
        {
            return new Typologie_Secondaire_Jour();
        }
        private Typologie.Typologie_Base Create_Primaire()
        {
            return new Typologie_Primaire();
        }
        private Typologie.Typologie_Base Create_Creche()
        {
            return new Typologie_Creche_Guarderie();
        }
        private Typologie.Typologie_Base Create_Residentiel_Coll()
        {
            return new Typologie_Residentiel_Collectif();
        }
        private Typologie.Typologie_Base Create_Maison_Indiv()
        {
            return new Typologie_Maison_Individuelle();
        }
        /// <summary>
        /// Reached from RT_Usage.Residence_Etudiante.
        /// </summary>
        private Typologie.Typologie_Base Create_CiteU()
        {
            return new Typologie_CiteU();
        }
        private Typologie.Typologie_Base Create_Tribunal()
        {
            return new Typologie_Tribunal();
        }
        private Typologie.Typologie_Base Create_Industrie3_8h_7j_7()
        {
            return new Typologie_Industrie_3_8h_7j_7();
        }
        /// <summary>
        /// Reached from RT_Usage.Industrie_8_18.
        /// </summary>
        private Typologie.Typologie_Base Create_Industrie_Autre()
        {
            return new Typologie_Industrie_Autre();
        }
        /// <summary>
        /// Reached from RT_Usage.Gymnase_Municipal_Privee and returns Typologie_Gymnase_Municipal.
        /// </summary>
        private Typologie_Base Create_Gymnase_Municipale_Privee()
        {
            return new Typologie_Gymnase_Municipal();
        }

        /// <summary>
        /// Picks the typology for aUsage. An enum value matches at most one test, so the order of
        /// the tests does not change the result. Example: RT_Usage.Hotel_3_etoile_partie_nuit fails
        /// the first eight tests and returns a new Typologie_Hotel_3s_Nuit with Usage set to
        /// Hotel_3_etoile_partie_nuit. Any value with no branch, including an integer cast to
        /// RT_Usage that names no listed member, throws InputDataException. The method therefore
        /// never returns null.
        /// </summary>
        public Typologie.Typologie_Base Create(RT_Usage aUsage)
        {            
            // Starts as null. Every branch below either assigns it or throws, so it is non-null by
            // the time Usage is set.
            Typologie.Typologie_Base t = null;
            if (aUsage == RT_Usage.Maison_individuelle)
                t = t = Create_Maison_Indiv();
            else if (aUsage == RT_Usage.Residentiel_collectif)
                t = Create_Residentiel_Coll();
            else if (aUsage == RT_Usage.Bureaux)
                t = Create_Immeuble_bureau();
            else if (aUsage == RT_Usage.Ecole_Primaire)
                t = Create_Primaire();
            else if (aUsage == RT_Usage.Secondaire_partie_jour)
                t = Create_Secondaire_jour();
            else if (aUsage == RT_Usage.Secondaire_partie_nuit)
                t = Create_Secondaire_nuit();
            else if (aUsage == RT_Usage.Hotel_1_etoile_partie_nuit)
                t = Create_hotel_1s_nuit();
            else if (aUsage == RT_Usage.Hotel_2_etoile_partie_nuit)
                t = Create_hotel_2s_nuit();
            else if (aUsage == RT_Usage.Hotel_3_etoile_partie_nuit)
                t = Create_hotel_3s_nuit();
            else if (aUsage == RT_Usage.Hotel_4_etoile_partie_nuit)
                t = Create_hotel_4s_nuit();
            else if (aUsage == RT_Usage.Hotel_1_2_etoile_partie_jour)
                t = Create_hotel_1s_2s_jour();
            else if (aUsage == RT_Usage.Hotel_3_4_etoile_partie_jour)
                t = Create_hotel_3s_4s_jour();
            else if (aUsage == RT_Usage.Restauration_continue)
                t = Create_Restauration_Continue();
            else if (aUsage == RT_Usage.Restauration_1_Repas_Jour_5_7)
                t = Create_Restauration_1RJ57();
            else if (aUsage == RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7)
                t = Create_Restauration_Scolaire_1RJ57();
            else if (aUsage == RT_Usage.Restauration_2_repas_Jour_7_7)
                t = Create_Restauration_2RJ77();
            else if (aUsage == RT_Usage.Restauration_2_Repas_Jour_6_7)
                t = Create_Restauration_2RJ67();
            else if (aUsage == RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7)
                t = Create_Restauration_3RJ57();
            else if (aUsage == RT_Usage.Centre_commercial_Magasin_ZI)
                t = Create_CC_Magazin_ZI();
            else if (aUsage == RT_Usage.Creche_garderie_pouponniere)
                t = Create_Creche();
            else if (aUsage == RT_Usage.Gymnase_Sportif_Scolaire)
                t = Create_Gymnase_Scolaire();
            else if (aUsage == RT_Usage.Industrie_3_87j_7j)
                t = Create_Industrie3_8h_7j_7();
            else if (aUsage == RT_Usage.Industrie_8_18)
                t = Create_Industrie_Autre();
            else if (aUsage == RT_Usage.Residence_medicalisee)
                t = Create_Residence_medicalisee();
            else if (aUsage == RT_Usage.Hopital_partie_nuit)
                t = Create_Hopital_partie_nuit();
            else if (aUsage == RT_Usage.Hopital_partie_jour)
                t = Create_Hopital_partie_jour();
            else if (aUsage == RT_Usage.Occupation_Continue)
                t = Create_Foyer_JT();
            else if (aUsage == RT_Usage.Universite)
                t = Create_Universite();
            else if (aUsage == RT_Usage.Aerogare)
                t = Create_Aeroport();
            else if (aUsage == RT_Usage.Residence_Etudiante)
                t = Create_CiteU();
            else if (aUsage == RT_Usage.Tribunal)
                t = Create_Tribunal();
            else if (aUsage == RT_Usage.Gymnase_Municipal_Privee)
                t = Create_Gymnase_Municipale_Privee();
            else
                throw new InputDataException("L'usage " + aUsage.ToString() + "n'est pas connu par le moteur ThBCE 2012");
            
            // Stores the requested usage after construction, because the typology constructors
            // take no arguments. Without this line, Usage would keep the default enum value.
            t.Usage = aUsage;

            return t;
            
           
        }
    }
    
}
