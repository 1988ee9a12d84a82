/*
 * Supplies the fixed parameters of a one- or two-star hotel day-time zone to the tertiary
 * calculation. These cover lighting factors and reference values per room type, constant Bbio and
 * Cep mean maxima, climate and altitude modulations and the CE1/CE2 type modulation. The
 * constructor fills the m_C1 and m_EIref tables under each room type's enum name, and getC1 and
 * getEiref read them back with the same key, taken from the Locaux_Hotel_1_ou_2etoiles_Jour field.
 * The remaining overrides return constants or table values, and they throw InputDataException for
 * unknown climate zones, altitude classes or CE categories.
 */
using System;

namespace RE2020.Typologie
{
    internal class Typologie_Hotel_1s_2s_jour : Typologie_Tertiaire
    {
        /// <summary>
        /// Est le type de zone Hotel_1s
        /// </summary>
        public Typologie_Hotel_1s_2s_jour() : base()
        {
            // The tables are written after base() has run. Each of the four room types gets a
            // five-entry factor array and a reference value, keyed by the string form of its enum
            // value.
            Entree.Ecl.E_Locaux_Hotel_1_ou_2etoiles_Jour l_E_Locaux_Hotel_1_ou_2etoiles_Jour = Entree.Ecl.E_Locaux_Hotel_1_ou_2etoiles_Jour.Accueil;

            // Accueil and Bar share the same factors but differ in reference value: 500 against
            // 100.
            m_C1[l_E_Locaux_Hotel_1_ou_2etoiles_Jour.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6, };
            m_EIref[l_E_Locaux_Hotel_1_ou_2etoiles_Jour.ToString()] = 500;

            l_E_Locaux_Hotel_1_ou_2etoiles_Jour = Entree.Ecl.E_Locaux_Hotel_1_ou_2etoiles_Jour.Bar;
            m_C1[l_E_Locaux_Hotel_1_ou_2etoiles_Jour.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6, };
            m_EIref[l_E_Locaux_Hotel_1_ou_2etoiles_Jour.ToString()] = 100;

            l_E_Locaux_Hotel_1_ou_2etoiles_Jour = Entree.Ecl.E_Locaux_Hotel_1_ou_2etoiles_Jour.Circulation;
            m_C1[l_E_Locaux_Hotel_1_ou_2etoiles_Jour.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[l_E_Locaux_Hotel_1_ou_2etoiles_Jour.ToString()] = 200;

            l_E_Locaux_Hotel_1_ou_2etoiles_Jour = Entree.Ecl.E_Locaux_Hotel_1_ou_2etoiles_Jour.Local_technique;
            // Technical rooms keep a factor of 1 at every lighting-management index, so Gest_Ecl
            // does not change their result.
            m_C1[l_E_Locaux_Hotel_1_ou_2etoiles_Jour.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            m_EIref[l_E_Locaux_Hotel_1_ou_2etoiles_Jour.ToString()] = 200;
        }

        /// <summary>
        /// Ignores its argument and always returns false.
        /// </summary>
        public override bool getDelta_trav_surv(Boolean aDelta_Trav)
        {
            return false;
        }

        /// <summary>
        /// Picks the room type's array, then the entry at the integer value of Gest_Ecl, which must
        /// be 0 through 4. For example, Circulation with Gest_Ecl equal to 1 gives 0.7. Only the
        /// four room types registered in the constructor have entries.
        /// </summary>
        public override double getC1(Entree.Ecl.RT_Data_Eclairage aRTLocal)
        {
            return ((double[])m_C1[aRTLocal.Locaux_Hotel_1_ou_2etoiles_Jour.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        /// <summary>
        /// Returns the value stored for the room type by the constructor, for example 500 for
        /// Accueil.
        /// </summary>
        public override double getEiref(Entree.Ecl.RT_Data_Eclairage aRTLocal)
        {
            return (double)m_EIref[aRTLocal.Locaux_Hotel_1_ou_2etoiles_Jour.ToString()];
        }

        /// <summary>
        /// Constant 2 for this zone type, against 4 in the night-time class.
        /// </summary>
        public override double Get_Nb_Bouchon()
        {
            return 2;
        }

        /// <summary>
        /// Both mean maxima are constants that ignore the usage argument: 63 for Bbio and 75 for
        /// Cep.
        /// </summary>
        public override double GetBbio_MaxMoyen(Extensions.RT_Usage aRT_Usage)
        {
            return 63;
        }

        /// <summary>
        /// The altitude class is tested first, then the climate zone code by exact, case-sensitive
        /// comparison. For example, Classe_3 with "H2B" gives 0.65. The usage argument is not read.
        /// Codes outside the eight listed, or altitude classes outside the three handled, throw
        /// InputDataException.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, Extensions.RT_Usage aRT_Usage)
        {
            // "SO_Micl_Bgeo"
            if(aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Classe_1)
            {
                if (aZoneMeteo == "H3") return -0.10;
                if (aZoneMeteo == "H2B") return 0.00;
                if (aZoneMeteo == "H2A") return -0.10;
                if (aZoneMeteo == "H2C") return -0.10;
                if (aZoneMeteo == "H1B") return 0.20;
                if (aZoneMeteo == "H1C") return 0.15;
                if (aZoneMeteo == "H1A") return 0.10;
                if (aZoneMeteo == "H2D") return 0.00;

                throw new Extensions.InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Classe_2)
            {
                if (aZoneMeteo == "H3") return -0.05;
                if (aZoneMeteo == "H2B") return 0.30;
                if (aZoneMeteo == "H2A") return 0.20;
                if (aZoneMeteo == "H2C") return 0.10;
                if (aZoneMeteo == "H1B") return 0.50;
                if (aZoneMeteo == "H1C") return 0.45;
                if (aZoneMeteo == "H1A") return 0.40;
                if (aZoneMeteo == "H2D") return 0.20;

                throw new Extensions.InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Classe_3)
            {
                if (aZoneMeteo == "H3") return 0.15;
                if (aZoneMeteo == "H2B") return 0.65;
                if (aZoneMeteo == "H2A") return 0.60;
                if (aZoneMeteo == "H2C") return 0.40;
                if (aZoneMeteo == "H1B") return 0.85;
                if (aZoneMeteo == "H1C") return 0.75;
                if (aZoneMeteo == "H1A") return 0.80;
                if (aZoneMeteo == "H2D") return 0.40;

                throw new Extensions.InputDataException("Zone météo inconnue");
            }
            else
            {
                throw new Extensions.InputDataException("Classe d'altitude inconnue");
            }

        }

        /// <summary>
        /// Returns 0.0, 0.1 and 0.2 for the three altitude classes and throws for any other class;
        /// the CE category is not read.
        /// </summary>
        public override double GetM_BAlt(Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, Entree.Bat.E_Categorie_CE aE_Categorie_Ce)
        {
            // "Microclimat_Balt"
            if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Classe_1) return 0.0;
            else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Classe_2) return 0.1;
            else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Classe_3) return 0.2;
            else throw new Extensions.InputDataException("L'altitude rentrée n'est pas reconnue.");
        }	

        public override double GetCep_MaxMoyen(Extensions.RT_Usage aRT_Usage)
        {
            return 75;
     
        }

        /// <summary>
        /// CE1 gives 3.3 and CE2 gives 4. Any other category throws, so the caller must have set
        /// one of the two.
        /// </summary>
        public override double GetM_CType(Entree.Bat.E_Categorie_CE aE_Categorie_Ce)
        {
            //Chap 5.3.1
            if (aE_Categorie_Ce == Entree.Bat.E_Categorie_CE.CE1)
                return 3.3;

            if (aE_Categorie_Ce == Entree.Bat.E_Categorie_CE.CE2)
                return 4;
            throw new Extensions.InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }

        /// <summary>
        /// Same lookup order and errors as GetM_BGeo, but with its own values. For example,
        /// Classe_2 with "H2C" gives 0.05 here, against 0.10 there.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, Extensions.RT_Usage aRT_Usage)
        {
            // "Microclimat_Cgeo" 
            if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Classe_1) 
            {
                if (aZoneMeteo == "H3") return -0.20;
                if (aZoneMeteo == "H2B") return 0.00;
                if (aZoneMeteo == "H2A") return -0.05;
                if (aZoneMeteo == "H2C") return -0.10;
                if (aZoneMeteo == "H1B") return 0.15;
                if (aZoneMeteo == "H1C") return 0.10;
                if (aZoneMeteo == "H1A") return 0.10;
                if (aZoneMeteo == "H2D") return -0.15;

                throw new Extensions.InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Classe_2)
            {
                if (aZoneMeteo == "H3") return -0.10;
                if (aZoneMeteo == "H2B") return 0.30;
                if (aZoneMeteo == "H2A") return 0.15;
                if (aZoneMeteo == "H2C") return 0.05;
                if (aZoneMeteo == "H1B") return 0.50;
                if (aZoneMeteo == "H1C") return 0.40;
                if (aZoneMeteo == "H1A") return 0.40;
                if (aZoneMeteo == "H2D") return 0.00;

                throw new Extensions.InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Classe_3)
            {
                if (aZoneMeteo == "H3") return 0.15;
                if (aZoneMeteo == "H2B") return 0.60;
                if (aZoneMeteo == "H2A") return 0.55;
                if (aZoneMeteo == "H2C") return 0.35;
                if (aZoneMeteo == "H1B") return 0.85;
                if (aZoneMeteo == "H1C") return 0.75;
                if (aZoneMeteo == "H1A") return 0.75;
                if (aZoneMeteo == "H2D") return 0.25;

                throw new Extensions.InputDataException("Zone météo inconnue");
            }
            else
            {
                throw new Extensions.InputDataException("Classe d'altitude inconnue");
            }
        }

        /// <summary>
        /// Same values and error case as GetM_BAlt; the CE category is not read.
        /// </summary>
        public override double GetM_CAlt(Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, Entree.Bat.E_Categorie_CE aE_Categorie_Ce)
        {
            // "Microclimat_Calt"
            if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Classe_1) return 0.0;
            else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Classe_2) return 0.1;
            else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Classe_3) return 0.2;
            else throw new Extensions.InputDataException("L'altitude rentrée n'est pas reconnue.");

        }	

        /// <summary>
        /// Returns 0 whatever the group data holds, so wood energy and heat or cold networks leave
        /// this modulation at zero for this zone type.
        /// </summary>
        public override double GetM_CGes(Entree.Bat.RT_Data_Groupe aRT_Data_Groupe)
        {
            return 0.0;
        }  

        /// <summary>
        /// Ignores all its arguments and returns 0.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, Entree.Bat.E_Categorie_CE aE_Categorie_Ce)
        {
            return 0.0;
        }
        
        /// <summary>
        /// Constant 1.1, the same value as the other two hotel classes.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_SHONRT ()
        {
            return 1.1;
        }
    }
}
