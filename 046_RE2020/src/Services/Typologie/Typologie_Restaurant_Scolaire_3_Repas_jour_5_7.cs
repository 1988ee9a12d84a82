/*
 * Supplies the fixed values for this restaurant typology that a calculation built on
 * Typologie_Tertiaire reads: lighting C1 coefficients and EIref per room, the Bbio, Cep and Cep_nr
 * maxima, and modulation terms looked up from weather zone, altitude class and CE category. The
 * constructor fills the inherited m_C1 and m_EIref tables once, keyed by room enum names. getC1
 * and getEiref then read them back through the room field of RT_Data_Eclairage, so construction
 * has to come before those reads. The other overrides hold no state: each returns a constant or a
 * value picked by nested comparisons, and most of them throw InputDataException on an input they
 * do not handle.
 */
using System;

namespace RE2020.Services.Typologie
{
    class Typologie_Restaurant_Scolaire_3_Repas_jour_5_7 : Typologie_Tertiaire
    {
        /// <summary>
        /// Gives each of the three rooms a five-entry C1 row and an EIref of 200. The keys come
        /// from ToString() on the enum, so they are the member names. getC1 and getEiref look up
        /// with the same enum field, which is what makes the keys match. Each block has its own
        /// scope, so the name loc can be reused.
        /// </summary>
        public Typologie_Restaurant_Scolaire_3_Repas_jour_5_7()
        {
            {
                E_Locaux_Restaurant_3_Repas_jour_5_7 loc = E_Locaux_Restaurant_3_Repas_jour_5_7.Salle_De_Restaurant;
                m_C1[loc.ToString()] = new double[5] { 1.0, 1.0, 1.0, 1.0, 1.0 };
                m_EIref[loc.ToString()] = 200.0;
            }

            {
                E_Locaux_Restaurant_3_Repas_jour_5_7 loc = E_Locaux_Restaurant_3_Repas_jour_5_7.Cuisine;
                m_C1[loc.ToString()] = new double[5] { 1.0, 1.0, 1.0, 1.0, 1.0 };
                m_EIref[loc.ToString()] = 200.0;
            }

            {
                E_Locaux_Restaurant_3_Repas_jour_5_7 loc = E_Locaux_Restaurant_3_Repas_jour_5_7.Service;
                // Service is the only room whose C1 changes with the index. Index 0 gives 1.0, and
                // indices 1 to 4 drop from 0.06 to 0.02. For example, a Gest_Ecl whose integer
                // value is 2 yields 0.05. Salle_De_Restaurant and Cuisine give 1.0 at every index.
                m_C1[loc.ToString()] = new double[5] { 1.0, 0.06, 0.05, 0.04, 0.02 };
                m_EIref[loc.ToString()] = 200.0 ;
            }
        }

        /// <summary>
        /// Returns false whatever aDelta_Trav holds.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }

        /// <summary>
        /// Finds the room's row by its enum name, casts it back to double[], then indexes it with
        /// Gest_Ecl cast to int. Every row has five entries, so an integer value outside 0 to 4
        /// throws IndexOutOfRangeException.
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            return ((double[])m_C1[aRTLocal.Locaux_Restaurant_3_Repas_jour_5_7.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        /// <summary>
        /// Uses the same key lookup as getC1 and unboxes the stored double. All three rooms were
        /// given 200.0, so each of them returns 200.
        /// </summary>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            return (double)m_EIref[aRTLocal.Locaux_Restaurant_3_Repas_jour_5_7.ToString()];
        }

        /// <summary>
        /// A fixed 116 that does not depend on aRT_Usage.
        /// </summary>
        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 116;
        }

        /// <summary>
        /// The altitude class picks one of three tables, then the zone string picks the value
        /// within it; for example, Entre_400m_et_800m_inclus with H1B gives 0.35. C# string == is
        /// ordinal and case-sensitive, so "h1b" or a null zone matches nothing and reaches the zone
        /// exception of its table. Results can be negative: H2A and H2C give -0.05 in the
        /// Entre_0m_et_400m_inclus table.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo,
           E_Classe_Altitude aE_Classe_Altitude,
          RT_Usage aRT_Usage)
        {

            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                if (aZoneMeteo == "H1A" ) { return 0.10; }
                if (aZoneMeteo == "H1B") { return 0.15; }
                if (aZoneMeteo == "H1C") { return 0.15; }
                if (aZoneMeteo == "H2A") { return -0.05; }
                if (aZoneMeteo == "H2B") { return 0.0; }
                if (aZoneMeteo == "H2C") { return -0.05; }
                if (aZoneMeteo == "H2D") { return 0.10; }
                if (aZoneMeteo == "H3") { return 0.10; }
                throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aZoneMeteo == "H1A") { return 0.30; }
                if (aZoneMeteo == "H1B") { return 0.35; }
                if (aZoneMeteo == "H1C") { return 0.30; }
                if (aZoneMeteo == "H2A") { return 0.15; }
                if (aZoneMeteo == "H2B") { return 0.20; }
                if (aZoneMeteo == "H2C") { return 0.10; }
                if (aZoneMeteo == "H2D") { return 0.20; }
                if (aZoneMeteo == "H3") { return 0.10; }
                throw new InputDataException("Zone météo inconnue");

            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aZoneMeteo == "H1A") { return 0.55 ; }
                if (aZoneMeteo == "H1B") { return 0.55 ; }
                if (aZoneMeteo == "H1C") { return 0.50; }
                if (aZoneMeteo == "H2A") { return 0.45; }
                if (aZoneMeteo == "H2B") { return 0.45; }
                if (aZoneMeteo == "H2C") { return 0.30; }
                if (aZoneMeteo == "H2D") { return 0.35; }
                if (aZoneMeteo == "H3") { return 0.20; }
                throw new InputDataException("Zone météo inconnue");
            }
            // Reached only when the altitude class is none of the three members tested above.
            throw new InputDataException("Classe d'altitude inconnue");
        }

        /// <summary>
        /// This method and the following GetM_BSurf_moy, GetM_BSurf_tot, GetM_BBruit and GetM_BHsp
        /// return 0.0 for every argument, so their inputs never change the result.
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
        /// Entre_0m_et_400m_inclus gives 0 for every category. The two higher classes give more to
        /// Categorie_1 than to any other category; for example, Superieure_a_800m gives 0.40 for
        /// Categorie_1 and 0.20 for Categorie_2. Only equality with Categorie_1 is tested, so any
        /// other category value takes the second return without an exception.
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

                return 0.10 ;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1) { return 0.40 ; }

                return 0.20 ;
            }
            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }
  

        /// <summary>
        /// Traced through: Categorie_1 with Non gives 260. Categorie_1 with Oui in H2D gives 650.
        /// Categorie_2 gives 650 whatever the zone or Is_climatise. Categorie_3 gives no finite
        /// limit.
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
                return 260;
            }
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui)
            {
                // The two zone tests are exact complements, so this branch always returns. A null
                // zone fails both equality checks against H3 and H2D, so it takes the 260 path.
                if (aZoneMeteo != "H3" && aZoneMeteo != "H2D")
                {
                    return 260;
                }
                else if (aZoneMeteo == "H3" || aZoneMeteo == "H2D")
                {
                    return 650;
                }
            }
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_2)
            {
                return 650;
            }
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_3)
            {
                // Positive infinity is greater than every finite double, so any finite value is
                // below this limit.
                return Double.PositiveInfinity ;
            }

            // Reached when the category is none of the three members, or when it is Categorie_1
            // and Is_climatise is neither Oui nor Non.
            throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue.");

        }

   
        
        /// <summary>
        /// Both maxima, 329 here and 153 below, ignore aRT_Usage, so every usage of this typology
        /// gets the same values.
        /// </summary>
        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 329;
        }

        public override double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 153;
        }


        /// <summary>
        /// Categorie_2 and Categorie_3 share 3.2, and Categorie_1 gets 2.6. Unlike GetM_BAlt, an
        /// unrecognised category throws here instead of falling back to a default.
        /// </summary>
        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1) return 2.6 ;
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_2) return 3.2 ;
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_3) return 3.2 ;
            throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2/CE3 pour le calcul du MCtype maximum moyen.");
        }



        /// <summary>
        /// Uses the same altitude-then-zone lookup as GetM_BGeo, with its own table; aRT_Usage and
        /// date_depot_PC do not change the result. For example, Superieure_a_800m with H2C returns
        /// 0.20. Entre_0m_et_400m_inclus with H3 returns -0.05, the only negative entry.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo,
      E_Classe_Altitude aE_Classe_Altitude,
      RT_Usage aRT_Usage,
   DateTime date_depot_PC)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                if (aZoneMeteo == "H1A") { return 0.05; }
                if (aZoneMeteo == "H1B") { return 0.10; }
                if (aZoneMeteo == "H1C") { return 0.05; }
                if (aZoneMeteo == "H2A") { return 0.00; }
                if (aZoneMeteo == "H2B") { return 0.00; }
                if (aZoneMeteo == "H2C") { return 0.00; }
                if (aZoneMeteo == "H2D") { return 0.00; }
                if (aZoneMeteo == "H3") { return -0.05; }
                throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aZoneMeteo == "H1A") { return 0.20; }
                if (aZoneMeteo == "H1B") { return 0.20; }
                if (aZoneMeteo == "H1C") { return 0.15; }
                if (aZoneMeteo == "H2A") { return 0.10; }
                if (aZoneMeteo == "H2B") { return 0.15; }
                if (aZoneMeteo == "H2C") { return 0.05; }
                if (aZoneMeteo == "H2D") { return 0.05; }
                if (aZoneMeteo == "H3") { return 0.0; }
                throw new InputDataException("Zone météo inconnue");

            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aZoneMeteo == "H1A") { return 0.30; }
                if (aZoneMeteo == "H1B") { return 0.35; }
                if (aZoneMeteo == "H1C") { return 0.30; }
                if (aZoneMeteo == "H2A") { return 0.25; }
                if (aZoneMeteo == "H2B") { return 0.25; }
                if (aZoneMeteo == "H2C") { return 0.20; }
                if (aZoneMeteo == "H2D") { return 0.15; }
                if (aZoneMeteo == "H3") { return 0.10; }
                throw new InputDataException("Zone météo inconnue");
            }
            throw new InputDataException("Classe d'altitude inconnue");
        }




        /// <summary>
        /// Follows the pattern of GetM_BAlt with smaller values. Entre_400m_et_800m_inclus gives
        /// 0.10 for Categorie_1 and 0 for any other category. Superieure_a_800m gives 0.20 and
        /// 0.10.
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

                return 0.00;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1) { return 0.20; }

                return 0.10;
            }
            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// This method and the following GetM_CSurf_moy, GetM_CSurf_tot, GetM_CCat, GetM_CHsp,
        /// GetM_CGes and GetM_CSurf return 0.0 whatever they are passed.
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
        /// A fixed multiplier of 1.2 for every instance, with no input.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_SHONRT()
        {
            return  1.2;
        }
    }

}
