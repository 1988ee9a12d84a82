namespace T5_Minerel_Gestion_PAC_Jour
{
    using System;
    using System.Xml.Serialization;
    using System.ComponentModel.Composition;

    using RT2012.Extensions;
    using RT2012.Extensions.Production_Stockage;
    using RT2012.Extensions.Interfaces_Extension.Production_Stockage;
    using RT2012.Extensions.Interfaces_Extension.Production_Stockage.Data.COMETH;
    using RT2012.Extensions.Interfaces_Extension.Enums.RT2012.Extensions.Enums;

    #region Classe de données

    /// <summary>
    /// Classe de données.
    /// 
    /// La classe de données est utilisé en tant que support de l'interface utilisateur et pour écrire et lire les données du projet
    /// lors de la végénération de fichiers Xml support de transfert vers le moniteur
    /// </summary>
    [XmlRoot("T5_Minerel_Gestion_PAC_Jour")]
    [Export(typeof(IData_Gestion_Regulation_Thermostat_Ballon_Extension))]
    public class T5_Minerel_Gestion_PAC_Jour_Data : Data_Object_Base, IData_Gestion_Regulation_Thermostat_Ballon_Extension
    {
        /// <summary>Type de gestion du thermostat sur l'appoint</summary>
        [RentaRo.RentaRo_PropertyAttribute(Title = "Type de gestion de l'appoint", Value = "0", Min = "0", Max = "3", Unit = "-")]

        public RT_Gestion_Thermostat_Ballon_Extension Type_gestion_th_appoint { get; set; }

        /// <summary>PCM valeur du type de gestion de la base</summary>
        private RT_Gestion_Thermostat_Ballon_Extension m_Type_gestion_th_base = RT_Gestion_Thermostat_Ballon_Extension.Autre;
        /// <summary>PCM valeur du type de gestion de la base</summary>
        [XmlIgnore]
        public RT_Gestion_Thermostat_Ballon_Extension Type_gestion_th_base
        {
            get { return m_Type_gestion_th_base; }
            // The assigned value is discarded, so the base tank thermostat mode always stays
            // Autre, including after XML deserialization.
            set { m_Type_gestion_th_base = RT_Gestion_Thermostat_Ballon_Extension.Autre; }
        }

        public T5_Minerel_Gestion_PAC_Jour_Data()
        {
        }

        ~T5_Minerel_Gestion_PAC_Jour_Data()
        {
        }
    }
    #endregion

    /// <summary>
    /// Réalise le calcul du bilan et sortie associées.
    /// 
    /// Le moteur est l'assembleur du projet :
    /// - il exécute les calculs
    /// - il prépare les données pour affichage et les sorties graphiques
    /// </summary>
    [Export(typeof(IMoteur_Gestion_Regulation_Thermostat_Ballon_Extension))]
    [ExportMetadata("DataType", "T5_Minerel_Gestion_PAC_Jour.T5_Minerel_Gestion_PAC_Jour_Data")]
    internal class T5_Minerel_Gestion_PAC_Jour : Moteur_Object_Base, IMoteur_Gestion_Regulation_Thermostat_Ballon_Extension
    {
        /// <summary>Heure légale</summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<int> Heure_Legal { get; set; }


        /// <summary>
        /// Heures normales : 10h00-16h00
        /// Heures pleines : 16h00-19h00
        /// Heures creuse : 19h00-10h00
        /// </summary>

        public int Calcul_de_f_p()
        {
            int f_p;
            // Hours 10 through 18 return 1, which is nine hours; hour 19 starts the off-peak
            // hours of the summary.
            if(Heure_Legal.Valeur >= 10 && Heure_Legal.Valeur < 19 )
            {
                f_p = 1;
            }
            else
            {
                f_p = 0;
            }
            return f_p;
        }

        /// <summary>
        /// Indique que la zone chauffée doit recevoir la chaleur
        /// </summary>
        /// <param name="zone">Index Zone à Chauffer</param>
        public bool Zone_Recoit_Chaleur(int zone, bool IsBase, double theta_c, double Rho_Cp_Eau, double vp_tot, int z_reg, double delta_theta, double[] theta_z_prec, double[] theta_z_prec_h_2, double[] v_z, double[] p_e_z)
        {
            //Variables
            bool rep;
            // Backup heating follows only the regulation zone test; base heating must also pass
            // the per-zone check.
            if (IsBase)
            {
                // Base heating additionally requires the zone to be below the setpoint raised by
                // draw-off, p_e_z[zone] / (v_z[zone] * Rho_Cp_Eau); a zero volume divides by zero,
                // giving infinity or NaN.
                rep = theta_z_prec[zone] < (theta_c + p_e_z[zone] / (v_z[zone] * Rho_Cp_Eau)) && IsZoneChauffe(vp_tot, theta_z_prec, z_reg, theta_c, delta_theta, theta_z_prec_h_2);
            }
            else
            {
                rep = IsZoneChauffe(vp_tot, theta_z_prec, z_reg, theta_c, delta_theta, theta_z_prec_h_2);
            }
            return rep;
        }

        /// <summary>
        /// Indique que la zone de régulation chauffée doit recevoir la chaleur
        /// </summary>
        private bool IsZoneChauffe(double vp_tot, double[] theta_z_prec, int z_reg, double theta_c, double delta_theta, double[] theta_z_prec_h_2)
        {
            bool rep = false;

            // Heat is requested when any water is drawn, when the regulation zone is at or below
            // the hysteresis floor, or when it sits inside the hysteresis band and has cooled
            // since two hours earlier.
            if ((vp_tot > 0) || (theta_z_prec[z_reg] <= theta_c - delta_theta) ||
                (theta_c - delta_theta <= theta_z_prec[z_reg] && theta_z_prec[z_reg] < theta_c - 0.001 && theta_z_prec_h_2[z_reg] < theta_z_prec[z_reg]))
            {
                rep = true;
            }
            else
            {
                rep = false;
            }
            return rep;
        }

        /// <summary>Initialisation du moteur.</summary>
        public void Initialise()
        {

        }

        /// <summary>Evènement étiqueté appelé au changement de l'heure de calcul.</summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {

        }

        /// <summary>Evènement étiqueté appelé en fin de pas de temps.</summary>
        public void Termine(object sender, EventArgs e)
        {

        }

        /// <summary>Données.</summary>
        [XmlIgnore]
        public NORBEMEX_Data_Gestion_Regulation_Thermostat_Ballon Data { get; set; }

        public T5_Minerel_Gestion_PAC_Jour()
        {
        }
    }
}
