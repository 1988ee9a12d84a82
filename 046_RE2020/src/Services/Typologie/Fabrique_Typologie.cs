/*
 * Maps an RT_Usage value to a new instance of a Typologie_Base subclass. Create is the public
 * entry point: it walks an if/else chain comparing aUsage with each supported usage, calls the
 * matching private factory method, and then stores the usage on the new object before returning
 * it. Each private Create_ method only constructs one concrete typologie, so every call returns a
 * fresh object and nothing is shared between calls. Usages missing from the chain raise
 * InputDataException rather than returning null.
 */
using RE2020;

namespace RE2020.Services.Typologie
{
    /// <summary>
    /// Holds no state, so one instance can serve any number of Create calls.
    /// </summary>
    class Fabrique_Typologie
    {
        public Fabrique_Typologie()
        {

        }

        /// <summary>
        /// Selected for RT_Usage.Aerogare.
        /// </summary>
        Typologie_Base Create_Aeroport()
        {
            return new Typologie_Aeroport();
        }

        Typologie_Base Create_Hopital_partie_jour()
        {
            return new Typologie_Hopital_Jour();
        }

        Typologie_Base Create_Hopital_partie_nuit()
        {
            return new Typologie_Hopital_Nuit();
        }

        /// <summary>
        /// Selected for RT_Usage.Centre_commercial_Magasin_ZI.
        /// </summary>
        Typologie_Base Create_CC_Magazin_ZI()
        {
            return new Typologie_Centre_Commerciel_Magasin_ZI();
        }

        Typologie_Base Create_Restauration_3RJ57()
        {
            return new Typologie_Restaurant_Scolaire_3_Repas_jour_5_7();
        }

        Typologie_Base Create_Restauration_2RJ67()
        {
            return new Typologie_Restaurant_2_Repas_jour_6_7();
        }

        Typologie_Base Create_Restauration_2RJ77()
        {
            return new Typologie_Restaurant_2_repas_jour_7_7();
        }

        Typologie_Base Create_Restauration_1RJ57()
        {
            return new Typologie_Restaurant_1_Repas_jour_5_7();
        }

        Typologie_Base Create_Restauration_Scolaire_1RJ57()
        {
            return new Typologie_Restaurant_Scolaire_1_Repas_jour_5_7();
        }

        Typologie_Base Create_Restauration_Continue()
        {
            return new Typologie_Restauration_Continue();
        }

        Typologie_Base Create_Immeuble_bureau()
        {
            return new Typologie_Immeuble_bureaux();
        }
        

        Typologie_Base Create_hotel_3s_4s_5s_jour()
        {
            return new Typologie_Hotel_3s_4s_5s_Jour();
        }

        /// <summary>
        /// Selected for RT_Usage.Hotel_0_1_2_etoile_partie_jour.
        /// </summary>
        Typologie_Base Create_hotel_1s_2s_jour()
        {
            return new Typologie_Hotel_1s_2s_jour();
        }

        Typologie_Base Create_hotel_3s_4s_5s_nuit()
        {
            return new Typologie_Hotel_3s_4s_5s_Nuit();
        }

        Typologie_Base Create_hotel_1s_2s_nuit()
        {
            // Selected for RT_Usage.Hotel_0_1_2_etoile_partie_nuit.
            return new Typologie_Hotel_1s_2s_Nuit();
        }

        Typologie_Base Create_Universite()
        {
            return new Typologie_Universite();
        }

        /// <summary>
        /// Only the day part of secondary education has a branch in Create.
        /// </summary>
        Typologie_Base Create_Secondaire_jour()
        {
            return new Typologie_Secondaire_Jour();
        }

        Typologie_Base Create_Primaire()
        {
            return new Typologie_Primaire();
        }

        /// <summary>
        /// Selected for RT_Usage.Creche_garderie_pouponniere.
        /// </summary>
        Typologie_Base Create_Creche()
        {
            return new Typologie_Creche_Guarderie();
        }

        Typologie_Base Create_Residentiel_Coll()
        {
            return new Typologie_Residentiel_Collectif();
        }

        Typologie_Base Create_Maison_Indiv()
        {
            return new Typologie_Maison_Individuelle();
        }

        Typologie_Base Create_Industrie3_8h_7j_7()
        {
            return new Typologie_Industrie_3_8h_7j_7();
        }

        /// <summary>
        /// Selected for RT_Usage.Industrie_8_18.
        /// </summary>
        Typologie_Base Create_Industrie_Autre()
        {
            return new Typologie_Industrie_Autre();
        }

        Typologie_Base Create_Gymnase_municipal_scolaire()
        {
            return new Typologie_Gymnase_municipal_scolaire();
        }

        Typologie_Base Create_Gymnase_salle_de_sport_prive()
        {
            return new Typologie_Gymnase_salle_de_sport_prive();
        }

        /// <summary>
        /// Selected for RT_Usage.Residence_Medicalisee.
        /// </summary>
        Typologie_Base Create_Residence_Medicalisee()
        {
            return new Typologie_Residence_Medicalisee();
        }

        Typologie_Base Create_Mediatheque()
        {
            return new Typologie_Mediatheque();
        }

        Typologie_Base Create_Vestiaires()
        {
            return new Typologie_Vestiaires();
        }

        /// <summary>
        /// Example: for RT_Usage.Aerogare, every earlier test fails, Create_Aeroport builds a
        /// Typologie_Aeroport, and its Usage is set to Aerogare before the method returns it.
        /// </summary>
        public Typologie_Base Create(RT_Usage aUsage)
        {
            // Starts as null, but every branch that does not throw assigns a newly constructed
            // object, so the Usage assignment at the end never meets null.
            Typologie_Base result = null;

            // Each usage is compared with == in turn, and each appears in only one test, so the
            // order of the tests does not change the result. A new usage needs both a branch here
            // and a factory method above; otherwise it reaches the final else and throws
            // InputDataException naming the usage.
            if (aUsage == RT_Usage.Maison_individuelle)
                result = result = Create_Maison_Indiv();

            else if (aUsage == RT_Usage.Residentiel_collectif)
                result = Create_Residentiel_Coll();

            else if (aUsage == RT_Usage.Bureaux)
                result = Create_Immeuble_bureau();

            else if (aUsage == RT_Usage.Ecole_Primaire)
                result = Create_Primaire();

            else if (aUsage == RT_Usage.Secondaire_partie_jour)
                result = Create_Secondaire_jour();

            else if (aUsage == RT_Usage.Hotel_0_1_2_etoile_partie_nuit)
                result = Create_hotel_1s_2s_nuit();

            else if (aUsage == RT_Usage.Mediatheque)
                result = Create_Mediatheque();

            else if (aUsage == RT_Usage.Hotel_3_4_5_etoile_partie_nuit)
                result = Create_hotel_3s_4s_5s_nuit();

            else if (aUsage == RT_Usage.Residence_Medicalisee)
                result = Create_Residence_Medicalisee();

            else if (aUsage == RT_Usage.Hotel_0_1_2_etoile_partie_jour)
                result = Create_hotel_1s_2s_jour();

            else if (aUsage == RT_Usage.Hotel_3_4_5_etoile_partie_jour)
                result = Create_hotel_3s_4s_5s_jour();

            else if (aUsage == RT_Usage.Restauration_continue)
                result = Create_Restauration_Continue();

            else if (aUsage == RT_Usage.Restauration_1_Repas_Jour_5_7)
                result = Create_Restauration_1RJ57();

            else if (aUsage == RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7)
                result = Create_Restauration_Scolaire_1RJ57();

            else if (aUsage == RT_Usage.Restauration_2_repas_Jour_7_7)
                result = Create_Restauration_2RJ77();

            else if (aUsage == RT_Usage.Restauration_2_Repas_Jour_6_7)
                result = Create_Restauration_2RJ67();

            else if (aUsage == RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7)
                result = Create_Restauration_3RJ57();

            else if (aUsage == RT_Usage.Centre_commercial_Magasin_ZI)
                result = Create_CC_Magazin_ZI();

            else if (aUsage == RT_Usage.Creche_garderie_pouponniere)
                result = Create_Creche();

            else if (aUsage == RT_Usage.Vestiaires)
                result = Create_Vestiaires();

            else if (aUsage == RT_Usage.Industrie_3_87j_7j)
                result = Create_Industrie3_8h_7j_7();

            else if (aUsage == RT_Usage.Industrie_8_18)
                result = Create_Industrie_Autre();

            else if (aUsage == RT_Usage.Hopital_partie_nuit)
                result = Create_Hopital_partie_nuit();

            else if (aUsage == RT_Usage.Hopital_partie_jour)
                result = Create_Hopital_partie_jour();

            else if (aUsage == RT_Usage.Universite)
                result = Create_Universite();

            else if (aUsage == RT_Usage.Aerogare)
                result = Create_Aeroport();

            else if (aUsage == RT_Usage.Gymnase_municipal_scolaire)
                result = Create_Gymnase_municipal_scolaire();

            else if (aUsage == RT_Usage.Gymnase_salle_de_sport_prive)
                result = Create_Gymnase_salle_de_sport_prive();

            else
                throw new InputDataException("L'usage " + aUsage.ToString() + " n'est pas connu par le moteur ThBCE 2012");

            // Set after construction, overwriting any value the subclass constructor gave Usage,
            // so the object carries exactly the requested usage.
            result.Usage = aUsage;

            return result;
        }
    }
}
