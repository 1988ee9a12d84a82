/*
 * Holds the fixed values of the continuous-service restaurant typology on top of
 * Typologie_Tertiaire: lighting coefficients per room, the Bbio, Cep and Cep_nr maxima, and
 * modulation terms picked from weather zone, altitude class and CE category. Its layout matches
 * Typologie_Restaurant_Scolaire_3_Repas_jour_5_7, with larger maxima and different tables. The
 * constructor stores each room's C1 row and EIref in the inherited m_C1 and m_EIref under the name
 * of an E_Locaux_Restauration_Continue member. getC1 and getEiref read those entries back through
 * the matching field of RT_Data_Eclairage. Unhandled zones, altitude classes or categories in the
 * lookups end in InputDataException.
 */
using System;

namespace RE2020.Services.Typologie
{
    class Typologie_Restauration_Continue : Typologie_Tertiaire
    {
        /// <summary>
        /// Each block writes one room under its enum name: a five-entry C1 row indexed later by
        /// Gest_Ecl, and an EIref of 200. The keys match only if the lookup methods convert the
        /// same enum type with ToString(), which both of them do.
        /// </summary>
        public Typologie_Restauration_Continue()
        {
            {
                E_Locaux_Restauration_Continue loc = E_Locaux_Restauration_Continue.Salle_De_Restaurant;
                m_C1[loc.ToString()] = new double[5] { 1.0, 1.0, 1.0, 1.0, 1.0 };
                m_EIref[loc.ToString()] = 200.0;
            }

            {
                E_Locaux_Restauration_Continue loc = E_Locaux_Restauration_Continue.Cuisine;
                m_C1[loc.ToString()] = new double[5] { 1.0, 1.0, 1.0, 1.0, 1.0 };
                m_EIref[loc.ToString()] = 200.0;
            }

            {
                E_Locaux_Restauration_Continue loc = E_Locaux_Restauration_Continue.Service;
                // Service is the only row that varies. Index 0 gives 1.0 and indices 1 to 4 give
                // 0.06, 0.05, 0.04 and 0.02; for example, a Gest_Ecl whose integer value is 3
                // yields 0.04. Salle_De_Restaurant and Cuisine return 1.0 at any index.
                m_C1[loc.ToString()] = new double[5] { 1.0, 0.06, 0.05, 0.04, 0.02 };
                m_EIref[loc.ToString()] = 200.0 ;
            }
        }

        /// <summary>
        /// Returns false for either value of aDelta_Trav.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }

        /// <summary>
        /// Takes the row stored for the room, casts it to double[], and indexes it by the integer
        /// value of Gest_Ecl. Every row holds five entries, so an index outside 0 to 4 throws
        /// IndexOutOfRangeException.
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            return ((double[])m_C1[aRTLocal.Locaux_Restauration_Continue.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        /// <summary>
        /// Unboxes the double stored for the room. All three rooms hold 200.0, so each returns 200.
        /// </summary>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            return (double)m_EIref[aRTLocal.Locaux_Restauration_Continue.ToString()];
        }

        /// <summary>
        /// A fixed 245 whatever aRT_Usage is.
        /// </summary>
        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 245;
        }

        /// <summary>
        /// The altitude class chooses the table and the zone string chooses the entry; for example,
        /// Superieure_a_800m with H1B gives 0.35. The match is an ordinal, case-sensitive string
        /// ==, so a lowercase or null zone falls through every test to the zone exception. The only
        /// negative value is -0.05 for H2A in the Entre_0m_et_400m_inclus table.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo,
           E_Classe_Altitude aE_Classe_Altitude,
          RT_Usage aRT_Usage)
        {

           
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                if (aZoneMeteo == "H1A") { return 0.05; }
                if (aZoneMeteo == "H1B") { return 0.10; }
                if (aZoneMeteo == "H1C") { return 0.20; }
                if (aZoneMeteo == "H2A") { return -0.05; }
                if (aZoneMeteo == "H2B") { return 0.00; }
                if (aZoneMeteo == "H2C") { return 0.05; }
                if (aZoneMeteo == "H2D") { return 0.25; }
                if (aZoneMeteo == "H3") { return 0.15; }
                throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aZoneMeteo == "H1A") { return 0.15; }
                if (aZoneMeteo == "H1B") { return 0.20; }
                if (aZoneMeteo == "H1C") { return 0.25; }
                if (aZoneMeteo == "H2A") { return 0.05; }
                if (aZoneMeteo == "H2B") { return 0.10; }
                if (aZoneMeteo == "H2C") { return 0.05; }
                if (aZoneMeteo == "H2D") { return 0.25; }
                if (aZoneMeteo == "H3") { return 0.15; }
                throw new InputDataException("Zone météo inconnue");

            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aZoneMeteo == "H1A") { return 0.30 ; }
                if (aZoneMeteo == "H1B") { return 0.35 ; }
                if (aZoneMeteo == "H1C") { return 0.35 ; }
                if (aZoneMeteo == "H2A") { return 0.20; }
                if (aZoneMeteo == "H2B") { return 0.25; }
                if (aZoneMeteo == "H2C") { return 0.15; }
                if (aZoneMeteo == "H2D") { return 0.30; }
                if (aZoneMeteo == "H3") { return 0.15; }
                throw new InputDataException("Zone météo inconnue");
            }
            // Reached only when the altitude class is none of the three members tested above.
            throw new InputDataException("Classe d'altitude inconnue");
        }

        /// <summary>
        /// GetM_BCombles, GetM_BSurf_moy, GetM_BSurf_tot, GetM_BBruit and GetM_BHsp all return 0.0,
        /// so none of their arguments affect the result.
        /// </summary>
        public override double GetM_BCombles(double aSREF_Groupe, RT_Usage aRT_Usage, double aS_combles)
        {
            return 0.0 ;
        }

        public override double GetM_BSurf_moy(double aBbio_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            return 0.0 ;
        }

        public override double GetM_BSurf_tot(double aBbio_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            return 0.0;
        }

        public override double GetM_BBruit(string aZoneMeteo,
            RT_Niveau_Exposition_Bruit Exp_BR_Groupe,
           RT_Usage aRT_Usage,
          E_Categorie_CE Categorie_CE)
        {
            return 0.0;
        }

        public override double GetM_BHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return 0.0;
        }

        /// <summary>
        /// Entre_0m_et_400m_inclus returns 0 for any category. Above it, only Categorie_1 is
        /// tested: Entre_400m_et_800m_inclus gives 0.20 for Categorie_1 and 0.0 otherwise, and
        /// Superieure_a_800m gives 0.40 and 0.10. Any non-Categorie_1 value, known or not, gets the
        /// second return rather than an exception.
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude,
            E_Categorie_CE aE_Categorie_Ce)
        {

            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                return 0.0 ;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1) { return 0.20 ; }

                return 0.0 ;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1) { return 0.40 ; }

                return 0.10 ;
            }
            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }
  

        /// <summary>
        /// Traced through: Categorie_1 with Non gives 2500. Categorie_1 with Oui in H2D gives 5000
        /// and in H1A gives 2500. Categorie_2 gives 5000 regardless of zone. Categorie_3 has no
        /// finite limit.
        /// </summary>
        public override double Get_DH_max(string aZoneMeteo,
            double aSmoy_logement,
            E_Categorie_CE categorie_1_2_groupe,
            RT_Oui_Non Is_climatise,
            RT_Usage aRT_Usage,
            RT_Oui_Non Is_Surelevation_Clim)
        {

            
            if (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Non)
            {
                return 2500;
            }
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui)
            {
                // These two zone tests cover every string, including null, which fails both
                // equality checks and so returns 2500. The Oui branch therefore never reaches the
                // exception.
                if (aZoneMeteo != "H3" && aZoneMeteo != "H2D")
                {
                    return 2500 ;
                }
                else if (aZoneMeteo == "H3" || aZoneMeteo == "H2D")
                {
                    return 5000 ;
                }
            }
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_2)
            {
                return 5000 ;
            }
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_3)
            {
                // Positive infinity is greater than every finite double, so any finite value lies
                // below it.
                return Double.PositiveInfinity ;
            }

            // Reached for a category outside the three members, or for Categorie_1 when
            // Is_climatise is neither Oui nor Non.
            throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue.");

        }

   
        
        /// <summary>
        /// Both maxima, 578 here and 282 below, ignore aRT_Usage.
        /// </summary>
        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 578;
        }

        public override double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 282;
        }


        /// <summary>
        /// Categorie_1 gets 6.8, and Categorie_2 and Categorie_3 both get 10. Any other category
        /// throws instead of taking a default.
        /// </summary>
        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1) return 6.8 ;
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_2) return 10 ;
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_3) return 10 ;
            throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2/CE3 pour le calcul du MCtype maximum moyen.");
        }



        /// <summary>
        /// Follows the same two-level lookup as GetM_BGeo with its own numbers; aRT_Usage and
        /// date_depot_PC play no role. For example, Entre_0m_et_400m_inclus with H2D returns 0.20,
        /// the highest value in that table, and H2A returns -0.05, its only negative value.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo,
      E_Classe_Altitude aE_Classe_Altitude,
      RT_Usage aRT_Usage,
   DateTime date_depot_PC)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                if (aZoneMeteo == "H1A") { return 0.0; }
                if (aZoneMeteo == "H1B") { return 0.05; }
                if (aZoneMeteo == "H1C") { return 0.10; }
                if (aZoneMeteo == "H2A") { return -0.05; }
                if (aZoneMeteo == "H2B") { return 0.0; }
                if (aZoneMeteo == "H2C") { return 0.05; }
                if (aZoneMeteo == "H2D") { return 0.20; }
                if (aZoneMeteo == "H3") { return 0.15; }
                throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aZoneMeteo == "H1A") { return 0.10; }
                if (aZoneMeteo == "H1B") { return 0.10; }
                if (aZoneMeteo == "H1C") { return 0.10; }
                if (aZoneMeteo == "H2A") { return 0.0; }
                if (aZoneMeteo == "H2B") { return 0.05; }
                if (aZoneMeteo == "H2C") { return 0.05; }
                if (aZoneMeteo == "H2D") { return 0.15; }
                if (aZoneMeteo == "H3") { return 0.05; }
                throw new InputDataException("Zone météo inconnue");

            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aZoneMeteo == "H1A") { return 0.20; }
                if (aZoneMeteo == "H1B") { return 0.20; }
                if (aZoneMeteo == "H1C") { return 0.15; }
                if (aZoneMeteo == "H2A") { return 0.10; }
                if (aZoneMeteo == "H2B") { return 0.15; }
                if (aZoneMeteo == "H2C") { return 0.10; }
                if (aZoneMeteo == "H2D") { return 0.15; }
                if (aZoneMeteo == "H3") { return 0.05; }
                throw new InputDataException("Zone météo inconnue");
            }
            throw new InputDataException("Classe d'altitude inconnue");
        }




        /// <summary>
        /// Entre_400m_et_800m_inclus gives 0.10 for Categorie_1 and 0.0 for any other category, and
        /// Superieure_a_800m gives 0.20 and 0.10. Only an altitude class outside the three members
        /// throws.
        /// </summary>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude,
           E_Categorie_CE aE_Categorie_Ce)
        {

            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                return 0.0;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1) { return 0.10; }

                return 0.0;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1) { return 0.20; }

                return 0.10;
            }
            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// GetM_CCombles and the following GetM_CSurf_moy, GetM_CSurf_tot, GetM_CCat, GetM_CHsp,
        /// GetM_CGes and GetM_CSurf each return 0.0 for any input.
        /// </summary>
        public override double GetM_CCombles(double aSREF_Groupe, double aS_combles, RT_Usage aRT_Usage)
        {
            return 0.0;
        }

        public override double GetM_CSurf_moy(double aCep_nr_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage)
        {
            return 0.0;
        }

        public override double GetM_CSurf_tot(double aCep_nr_MaxMoyen,
        double aSREF_Batiment_usage_zone,
       RT_Usage aRT_Usage,
       DateTime date_depot_PC,
       RT_TypesReseauUrbain aType_Reseau, 
       RT_Oui_Non aIs_Reseau_Classe)
        {
            return 0.0;
        }

        public override double GetM_CCat(string aZoneMeteo,
    E_Categorie_CE aE_Categorie_CE,
   RT_Usage aRT_Usage)
        {
            return 0.0;
        }

        public override double GetM_CHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return 0.0;
        }


        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            return 0.0;
         
        }

        public override double GetM_CSurf(double aMCtype,
     double aSREF_Zone,
     int aNbLogement,
     E_Categorie_CE aE_Categorie_Ce)
        {
            return 0.0;
        }


        /// <summary>
        /// A fixed multiplier of 1.2 that takes no input.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_SHONRT()
        {
            return  1.2;
        }
    }

}
