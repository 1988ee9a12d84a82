#region Path et encodage
// RT_Source_Ballon_Base_Boucle_Solaire.cs : Données d'entrée des fonctions Générateur et Capteur solaire
#endregion
#region version log
/* RT_Source_Ballon_Base_Boucle_Solaire.cs
 * 02/06/2025
 */
#endregion

using System;
using System.ComponentModel;

#region Using directive
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
#endregion

namespace RE2020
{
    /// <summary>
    /// Récupère les propriétés pour le ballon
    /// </summary>
#if ! SILENT
    [DataContract]
    [KnownType(typeof(RT_Data_Source_Ballon_Base_Boucle_Solaire))]
#endif
    [XmlRoot("Source_Ballon_Base_Boucle_Solaire")]
    public class RT_Data_Source_Ballon_Base_Boucle_Solaire : RT_Data_Source_Ballon_Base
    {
        #region Ctor
        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public RT_Data_Source_Ballon_Base_Boucle_Solaire()
        {
            m_generateur = new RT_Data_Generateur_Boucle_Solaire();
        }
        #endregion
        #region Properties
        /// <summary>
        /// Pour avoir directement le générateur sous une certaine forme sans le caster à chaque fois
        /// </summary>
        RT_Data_Generateur_Boucle_Solaire M_Generateur
        {
            get { return m_generateur as RT_Data_Generateur_Boucle_Solaire; }
        }

        /// <inheritdoc />
        public Data_Masque_Collection Masque_Collection
        {
            get { return M_Generateur.Masque_Collection; }
            set { M_Generateur.Masque_Collection = value; }
        }
        #region Paramètre d'entrée
        /// <summary>
        /// A
        /// </summary>
        [RentaRo_Group("Boucle solaire")]
        [DataMember]
        [RentaRo_Property(Title = "Superficie des capteurs solaires", Unit = "m2", Value = "0", Min = "0")]
        public double A
        {
            get { return M_Generateur.A; }
            set { M_Generateur.A = value; }
        }

        /// <summary>
        /// alpha
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title= "Azimut (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)", Unit="°", Value = "0", Min = "0", Max = "360")]
        public double Alpha
        {
            get { return M_Generateur.Alpha; }
            set { M_Generateur.Alpha = value; }
        }

        /// <summary>
        /// beta
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Inclinaison  de 0° ( horizontale vers le haut ) à  90° ( verticale)", Unit="°", Value = "0", Min = "0", Max = "90")]
        public double Beta
        {
            get { return M_Generateur.Beta; }
            set { M_Generateur.Beta = value; }
        }

        /// <summary>
        /// Mode_Regul_BS
        /// </summary>
        [RentaRo_Group("Gestion Régulation de la boucle solaire")]
        [DataMember]
        [RentaRo_Property(Title = "Type de régulation de la boucle solaire", Value = "0")]
        public E_Mode_Regulation_Boucle_Solaire Mode_Regul_BS
        {
            get { return M_Generateur.Mode_Regul_BS; }
            set { M_Generateur.Mode_Regul_BS = value; }
        }

        /// <summary>
        /// Valeur_Certifiee_Defaut_Boucle_Solaire
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Choix du type de valeur pour le rendement optique ou les coefficients de perte", Value = "0")]
        public E_Valeur_Certifiee_Defaut_Boucle_Solaire Valeur_Certifiee_Defaut_Boucle_Solaire
        {
            get { return M_Generateur.Valeur_Certifiee_Defaut_Boucle_Solaire; }
            set { M_Generateur.Valeur_Certifiee_Defaut_Boucle_Solaire = value; }
        }

        /// <summary>
        /// Type_Capteur_Boucle_Solaire
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de capteur pour définir le rendement et les coefficients de perte par défaut", Value = "0")]
        public E_Type_Capteur_Boucle_Solaire Type_Capteur_Boucle_Solaire
        {
            get { return M_Generateur.Type_Capteur_Boucle_Solaire; }
            set { M_Generateur.Type_Capteur_Boucle_Solaire = value; }
        }

        /// <summary>
        /// eta
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement optique du capteur solaire", Value = "0", Min = "0", Max = "1")]
        public double Eta
        {
            get { return M_Generateur.Eta; }
            set { M_Generateur.Eta = value; }
        }

        /// <summary>
        /// a1
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Coefficient de pertes du premier ordre du capteur solaire", Unit = "W/(m2.K)", Value = "0", Min = "0")]
        public double a1
        {
            get { return M_Generateur.a1; }
            set { M_Generateur.a1 = value; }
        }

        /// <summary>
        /// a2
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Coefficient de pertes du deuxième ordre du capteur solaire", Unit="W/(m2.K2)", Value = "0", Min = "0")]
        public double a2
        {
            get { return M_Generateur.a2; }
            set { M_Generateur.a2 = value; }
        }

        /// <summary>
        /// UA_te
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Coefficient de pertes des tuyauteries de la boucle solaire vers l’extérieur", Unit = "W/K", Value = "0", Min = "0")]
        public double UA_te
        {
            get { return M_Generateur.UA_te; }
            set { M_Generateur.UA_te = value; }
        }

        /// <summary>
        /// UA_ti
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Coefficient de pertes des tuyauteries de la boucle solaire vers l’intérieur du bâtiment", Unit = "W/K", Value = "0", Min = "0")]
        public double UA_ti
        {
            get { return M_Generateur.UA_ti; }
            set { M_Generateur.UA_ti = value; }
        }

        /// <summary>
        /// Is_avec_echangeur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Présence d'un échangeur", Value = "0")]
        public E_Presence_Echangeur Is_avec_echangeur
        {
            get { return M_Generateur.Is_avec_echangeur; }
            set { M_Generateur.Is_avec_echangeur = value; }
        }

        /// <summary>
        /// K_theta
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Facteur d'indicence", Value = "0", Min = "0", Max = "1")]
        public double K_theta
        {
            get { return M_Generateur.K_theta; }
            set { M_Generateur.K_theta = value; }
        }

        /// <summary>
        /// P_np
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance nominale de la (ou des) pompe(s)", Unit = "W", Value = "0", Min = "0")]
        public double P_np
        {
            get { return M_Generateur.P_np; }
            set { M_Generateur.P_np = value; }
        }
        #endregion
        #region Paramètre intermédiaire
        /// <summary>
        /// Differentielle de température pour la gestion du deltaT de la pompe solaire en solaire
        /// </summary>
        [XmlIgnore]
        internal double delta_theta_reg { get; set; }
        #endregion

        /// <inheritdoc />
        [XmlIgnore]
        [EditorBrowsable(EditorBrowsableState.Never)]        
        public override int Rdim
        {
            get { return 1; }
            set { if (value != 1){throw new NotImplementedException("Impossible de setter Rdim pour les boucles solaires. Celui-ci est figé à 1");}}
        }
        #endregion
    }
}
