/*
 * Supplies the lighting tables and regulatory coefficients for one commercial typology derived
 * from Typologie_Commerces. The constructor registers six lighting locals in the inherited
 * hashtables, each with a five-entry coefficient array and a reference illuminance, and getC1 and
 * getEiref read them back using the local held in the lighting data. The Bbio and Cep overrides
 * return fixed maxima or look up modulation coefficients by weather zone, altitude class, CE
 * category, surface and the carbon content of Is_Reseau_Fr networks. Unknown zones or altitude
 * classes raise InputDataException.
 */
using RE2020.Entree.Ecl;
using RE2020.Entree.Eex;
using RE2020.Entree.Ein;
using RE2020.Entree.Bat;
using RE2020.Extensions;


namespace RE2020.Typologie
{
    class Typologie_Centre_Commerciel_Magasin_ZI : Typologie_Commerces
    {
        public Typologie_Centre_Commerciel_Magasin_ZI()
        {
            // Each local is stored under its enum name. Each array holds one coefficient per
            // lighting-management mode, indexed 0 to 4 by getC1, and the first entry is 1.0 for
            // all six locals.
            E_Locaux_Commerce_Magazin_ZI aLLC = E_Locaux_Commerce_Magazin_ZI.Integration_containers_Mode_controle_ouvert;
            m_C1[aLLC.ToString()] = new double[] { 1.0, 1.0, 1.0, 1.0, 1.0 };
            m_EIref[aLLC.ToString()] = 300.0;
            aLLC = E_Locaux_Commerce_Magazin_ZI.Reserve_Controle_d_authentification_ouvert;
            m_C1[aLLC.ToString()] = new double[] { 1.0, 1.0, 1.0, 1.0, 1.0 };
            m_EIref[aLLC.ToString()] = 300.0;
            aLLC = E_Locaux_Commerce_Magazin_ZI.Zone_de_vente_Controle_d_authentification_ouvert;
            m_C1[aLLC.ToString()] = new double[] { 1.0, 1.0, 1.0, 1.0, 1.0 };
            m_EIref[aLLC.ToString()] = 300.0;
            aLLC = E_Locaux_Commerce_Magazin_ZI.Zone_de_vente_controle_d_authentification_Fermee_4;
            // The two closed sales areas lower the coefficient with each mode, down to 0.5 at
            // index 4, and use a lower reference illuminance of 200.
            m_C1[aLLC.ToString()] = new double[] { 1.0, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[aLLC.ToString()] = 200.0;
            aLLC = E_Locaux_Commerce_Magazin_ZI.Zone_de_vente_Controle_d_authentification_Fermee_5;
            m_C1[aLLC.ToString()] = new double[] { 1.0, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[aLLC.ToString()] = 200.0;
            aLLC = E_Locaux_Commerce_Magazin_ZI.Surface_de_Vente_de_plus_de_2500m2_2;
            // This local has the steepest drop, from 1.0 at index 0 to 0.02 at index 4.
            m_C1[aLLC.ToString()] = new double[] { 1.0, 0.06, 0.05, 0.04, 0.02 };
            m_EIref[aLLC.ToString()] = 200.0;
        }
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            // Returns true for this typology whatever the input flag.
            return true;
        }

        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // The local must be one of the six registered in the constructor; otherwise the
            // Hashtable lookup yields null and the indexing throws. The mode's integer value must
            // fall in 0 to 4. Example: the closed sales area 4 with a mode whose integer value is
            // 2 gives 0.65.
            double[] aCoefs = ((double[])m_C1[aRTLocal.Locaux_Commerce_Magazin_ZI.ToString()]);
            return aCoefs[(int)aRTLocal.Gest_Ecl];
        }
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Unboxes the stored reference illuminance: 300 for the three open locals and 200 for
            // the other three. A local missing from the table makes the unboxing throw.
            return (double)m_EIref[aRTLocal.Locaux_Commerce_Magazin_ZI.ToString()];
        }

        /// <summary>
        /// Fixed Bbio maximum of 63 for every usage.
        /// </summary>
        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        { return 63.0; }

        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            // Looks up the value by altitude class, then by weather zone compared as an exact,
            // case-sensitive string. A zone outside the eight listed throws inside its altitude
            // branch. Example: H1B at medium altitude gives 0.5.
            if (aE_Classe_Altitude == E_Classe_Altitude.Classe_Altitude_Basse)
            {
                if (aZoneMeteo == "H3") { return -0.1; }
                if (aZoneMeteo == "H2B") { return 0.0; }
                if (aZoneMeteo == "H2A") { return -0.1; }
                if (aZoneMeteo == "H2C") { return -0.1; }
                if (aZoneMeteo == "H1B") { return 0.2; }
                if (aZoneMeteo == "H1C") { return 0.15; }
                if (aZoneMeteo == "H1A") { return 0.1; }
                if (aZoneMeteo == "H2D") { return 0.0; }
                
                throw new InputDataException("Zone météo inconnue");
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.Classe_Altitude_Moyenne)
            {
                if (aZoneMeteo == "H3") { return -0.05; }
                if (aZoneMeteo == "H2B") { return 0.3; }
                if (aZoneMeteo == "H2A") { return 0.2; }
                if (aZoneMeteo == "H2C") { return 0.1; }
                if (aZoneMeteo == "H1B") { return 0.5; }
                if (aZoneMeteo == "H1C") { return 0.45; }
                if (aZoneMeteo == "H1A") { return 0.4; }
                if (aZoneMeteo == "H2D") { return 0.2; }
                throw new InputDataException("Zone météo inconnue");
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.Classe_Altitude_Haute)
            {
                if (aZoneMeteo == "H3") { return 0.15; }
                if (aZoneMeteo == "H2B") { return 0.65; }
                if (aZoneMeteo == "H2A") { return 0.6; }
                if (aZoneMeteo == "H2C") { return 0.4; }
                if (aZoneMeteo == "H1B") { return 0.85; }
                if (aZoneMeteo == "H1C") { return 0.75; }
                if (aZoneMeteo == "H1A") { return 0.8; }
                if (aZoneMeteo == "H2D") { return 0.4; }
                throw new InputDataException("Zone météo inconnue");
            }
            // Reached only when the altitude class matches none of the three branches.
            throw new InputDataException("Classe d'altitude inconnue");
        }

        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            // Only CE1 gets an altitude modulation: 0.1 at medium and 0.2 at high altitude. Every
            // other category gets 0.
            if (aE_Classe_Altitude == E_Classe_Altitude.Classe_Altitude_Basse)
            { return 0.0; }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Classe_Altitude_Moyenne)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.CE1) { return 0.1; }
                else { return 0.0; }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Classe_Altitude_Haute)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.CE1) { return 0.2; }
                else { return 0.0; }
            }
            else
            {
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
            }
        }

        /// <summary>
        /// Fixed Cep maximum of 75 for every usage.
        /// </summary>
        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        { return 75.0; }

        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            // Only CE1 and CE2 are accepted; any other category throws.
            if (aE_Categorie_Ce == E_Categorie_CE.CE1) { return 6.4; }
            else if (aE_Categorie_Ce == E_Categorie_CE.CE2) { return 10.4; }
            else { throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen."); }
        }

        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            // Same layout as GetM_BGeo but with its own values. Example: H2D gives -0.15 at low,
            // 0.0 at medium and 0.25 at high altitude.
            if (aE_Classe_Altitude == E_Classe_Altitude.Classe_Altitude_Basse)
            {
                if (aZoneMeteo == "H3") { return -0.2; }
                if (aZoneMeteo == "H2B") { return 0.0; }
                if (aZoneMeteo == "H2A") { return -0.05; }
                if (aZoneMeteo == "H2C") { return -0.1; }
                if (aZoneMeteo == "H1B") { return 0.15; }
                if (aZoneMeteo == "H1C") { return 0.1; }
                if (aZoneMeteo == "H1A") { return 0.1; }
                if (aZoneMeteo == "H2D") { return -0.15; }
                throw new InputDataException("Zone météo inconnue");
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.Classe_Altitude_Moyenne)
            {
                if (aZoneMeteo == "H3") { return -0.1; }
                if (aZoneMeteo == "H2B") { return 0.3; }
                if (aZoneMeteo == "H2A") { return 0.15; }
                if (aZoneMeteo == "H2C") { return 0.05; }
                if (aZoneMeteo == "H1B") { return 0.5; }
                if (aZoneMeteo == "H1C") { return 0.4; }
                if (aZoneMeteo == "H1A") { return 0.4; }
                if (aZoneMeteo == "H2D") { return 0.0; }
                throw new InputDataException("Zone météo inconnue");
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.Classe_Altitude_Haute)
            {
                if (aZoneMeteo == "H3") { return 0.15; }
                if (aZoneMeteo == "H2B") { return 0.6; }
                if (aZoneMeteo == "H2A") { return 0.55; }
                if (aZoneMeteo == "H2C") { return 0.35; }
                if (aZoneMeteo == "H1B") { return 0.85; }
                if (aZoneMeteo == "H1C") { return 0.75; }
                if (aZoneMeteo == "H1A") { return 0.75; }
                if (aZoneMeteo == "H2D") { return 0.25; }
                throw new InputDataException("Zone météo inconnue");
            }
            throw new InputDataException("Classe d'altitude inconnue");
        }
        
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            // Every recognised altitude class gives 0, so the only effect is to reject an unknown
            // class.
            if (aE_Classe_Altitude == E_Classe_Altitude.Classe_Altitude_Basse)
            { return 0.0; }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Classe_Altitude_Moyenne)
            { return 0.0; }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Classe_Altitude_Haute)
            { return 0.0; }
            else
            {
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
            }
        }

        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            double aMCGes = 0.0;
            // The result is non-zero only when Is_Reseau_Fr is OUI; any other value leaves 0.
            if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.OUI)
            {
                // Scales Contenu_CO2_Reseau_Fr by 1000 before banding, so 0.08 becomes 80 and
                // falls in the 0.1 band. The first matching test wins, so a boundary goes to the
                // earlier band: exactly 50 gives 0.15, 100 gives 0.1 and 150 gives 0.05.
                double aContenuCO2 = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;
                if (aContenuCO2 <= 50) { aMCGes = 0.15; }
                else if (50 <= aContenuCO2 && aContenuCO2 <= 100) { aMCGes = 0.1; }
                else if (100 <= aContenuCO2 && aContenuCO2 <= 150) { aMCGes = 0.05; }
                else if (150 <= aContenuCO2) { aMCGes = 0.0; }
            }
            else
            { aMCGes = 0.0; }
            return aMCGes;
        }

        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Categorie_Ce == E_Categorie_CE.CE1)
            {
                // For CE1 the result is zero or positive. Example: 373 gives (1000 − 373) / 6270 =
                // 0.1. Any value above 1000 gives 0.
                if (aSREF_Zone <= 1000) { return (1000 - aSREF_Zone) / 6270; }
                else {  return 0.0; }
            }
            else
            {
                // Every category other than CE1 takes this branch. Example: 260 gives (500 − 260)
                // / 2400 = 0.1, and anything above 500 gives 0.
                if (aSREF_Zone <= 500) { return (500 - aSREF_Zone) / 2400; }
                else {  return 0.0; }
            }
        }

        public override double Get_Coefficient_Multiplicatif_SHONRT()
        {
            // Raises the SHONRT multiplier from the base 1.0 to 1.1.
            return 1.1;
        }

        /// <summary>
        /// Replaces the base default of 1.7.
        /// </summary>
        public override double Q4PaSurf_Defaut()
        { return 3.0; }
    }

}
