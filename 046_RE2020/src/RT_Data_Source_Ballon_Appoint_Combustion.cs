#region Path et encodage
// RT_Source_Ballon_Appoint_Combustion.cs : Données d'entrée de la fonction Générateur combustion
#endregion
#region version log
/* RT_Source_Ballon_Appoint_Combustion.cs
 * 02/06/2025
 * */
#endregion

using System;
using RE2020.GARTARADecoration;
#region Using directive
using System.Runtime.Serialization;
using System.Xml.Serialization;
#endregion

namespace RE2020
{
    /// <summary>
    /// Récupère les propriétés pour un générateur à combustion
    /// </summary>
#if ! SILENT
    [DataContract]
    [KnownType(typeof(RT_Data_Source_Ballon_Appoint_Combustion))]
#endif
    [XmlRoot("Source_Ballon_Appoint_Combustion")]
    public class RT_Data_Source_Ballon_Appoint_Combustion : RT_Data_Source_Ballon_Appoint
    {
        #region Ctor
        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public RT_Data_Source_Ballon_Appoint_Combustion()
        {
            m_generateur = new RT_Data_Generateur_Combustion();
        }
        #endregion
        #region Properties
        /// <summary>
        /// Pour avoir directement le générateur sous une certaine forme sans le caster à chaque fois
        /// </summary>
        public RT_Data_Generateur_Combustion M_Generateur
        {
            get { return m_generateur as RT_Data_Generateur_Combustion; }
        }

        /// <inheritdoc />
        [DataMember]
        [RentaRo_Property(Title = "Catégorie du générateur", Value = "0")]
        public virtual new E_Mode_Generateur_Combustion Generateur
        {
            get { return M_Generateur.Generateur; }
            set { M_Generateur.Generateur = value; }
        }

        /// <summary>
        /// Paramètre d'entrée à renseigner ou à choisir par défaut " E_Ventilation_Generateur_Combustion.Ventilation_non_etanche_naturelle"
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Propriétés de la ventilation du générateur", Value = "0")]

        public E_Ventilation_Generateur_Combustion Ventilation
        {
            get { return M_Generateur.Ventilation; }
            set { M_Generateur.Ventilation = value; }
        }

        /// <summary>
        /// Type d'évacaution des fumées
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type d'évacuation des fumées", Value = "0")]
        public E_Evac_Fumee Evac_Fumee
        {
            get { return M_Generateur.Evac_Fumee; }
            set { M_Generateur.Evac_Fumee = value; }
        }

        /// <summary>
        /// Type de combustible Gaz
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de combustible gaz", Value = "0")]
        public E_Combustible_Gaz Combustible_Gaz
        {
            get { return M_Generateur.Combustible_Gaz; }
            set { M_Generateur.Combustible_Gaz = value; }
        }

        /// <summary>
        /// Id_Fou_Gen_1
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Service du générateur", Value = "1")]
        public virtual new RT_Id_FouGen_Mode1 Id_Fou_Gen_1
        {
            get { return M_Generateur.Id_Fou_Gen_1; }
            set { M_Generateur.Id_Fou_Gen_1 = value; }
        }

        /// <summary>
        /// Id_Fou_Gen  E_Id_FouGen_Mode4
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Service du générateur", Value = "1")]
        public E_Id_FouGen_Mode4 Id_Fou_Gen_4
        {
            get { return M_Generateur.Id_Fou_Gen_4; }
            set { M_Generateur.Id_Fou_Gen_4 = value; }
        }

        /// <summary>
        /// Id_Fou_Gen  
        /// Entrée/Sortie
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Service du générateur", Value = "3")]
        public virtual new E_Id_FouGen_Mode5 Id_Fou_Gen_5
        {
            get { return M_Generateur.Id_Fou_Gen_5; }
            set { M_Generateur.Id_Fou_Gen_5 = value; }
        }

        /// <summary>
        /// Indice de priorité en chauffage
        /// </summary>
        [RentaRo_Group("Gestion")]
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            get { return M_Generateur.Idpriorite_Ch; }
            set { M_Generateur.Idpriorite_Ch = value; }
        }

        /// <summary>
        /// Indice de priorité en Ecs
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            get { return M_Generateur.Idpriorite_Ecs; }
            set { M_Generateur.Idpriorite_Ecs = value; }
        }

        /// <inheritdoc />
        /// Rdim
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            get { return M_Generateur.Rdim; }
            set { M_Generateur.Rdim = value; }
        }

        /// <summary>
        /// Valeur_Mesuree_Defaut_Theta_Min
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de température minimale de fonctionnement", Value = "1")]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Theta_Min
        {
            get { return M_Generateur.Valeur_Mesuree_Defaut_Theta_Min; }
            set { M_Generateur.Valeur_Mesuree_Defaut_Theta_Min = value; }
        }

        /// <summary>
        /// Theta_Fonc_Min
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température minimale de fonctionnement", Unit="°C", Value = "20", Min = "20", Max = "100")]
        public double Theta_Fonc_Min
        {
            get { return M_Generateur.Theta_Fonc_Min; }
            set { M_Generateur.Theta_Fonc_Min = value; }
        }

        /// <summary>
        /// Class_Chaud_Bois
        /// </summary>
        [RentaRo_Group("Performances du générateur")]
        [DataMember]
        [RentaRo_Property(Title = "Classe de chaudière bois (utilisée uniquement si un des rendements est par défaut)", Value = "1")]
        public E_Classe_Chaudiere_Bois Class_Chaud_Bois
        {
            get { return M_Generateur.Class_Chaud_Bois; }
            set { M_Generateur.Class_Chaud_Bois = value; }
        }

        /// <summary>
        /// Pn_gen
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance fournie en fonctionnement nominal", Unit="kW", Value = "0", Min = "0")]
        public double Pn_gen
        {
            get { return M_Generateur.Pn_gen; }
            set { M_Generateur.Pn_gen = value; }
        }

        /// <summary>
        /// Valeur_Certifiee_Defaut_R_pn
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de rendement PCI à la puissance nominale", Value = "0")]
        public E_Valeur_Declaree_Justifiee_Certifiee_Defaut Valeur_Certifiee_Defaut_R_pn
        {
            get { return M_Generateur.Valeur_Certifiee_Defaut_R_pn; }
            set { M_Generateur.Valeur_Certifiee_Defaut_R_pn = value; }
        }

        /// <summary>
        /// R_pn
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement PCI à puissance nominale", Unit="%", Value = "0", Min = "0", Max = "150")]
        public double R_pn
        {
            get { return M_Generateur.R_pn; }
            set { M_Generateur.R_pn = value; }
        }

        /// <summary>
        /// Pint
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance utile intermédiaire utile du générateur", Unit="kW", Value = "0", Min = "0")]
        public double Pint
        {
            get { return M_Generateur.Pint; }
            set { M_Generateur.Pint = value; }
        }

        /// <summary>
        /// Valeur_Certifiee_Defaut_R_pint
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de rendement PCI à puissance intermédiaire", Value = "0")]
        public E_Valeur_Declaree_Justifiee_Certifiee_Defaut Valeur_Certifiee_Defaut_R_Pint
        {
            get { return M_Generateur.Valeur_Certifiee_Defaut_R_Pint; }
            set { M_Generateur.Valeur_Certifiee_Defaut_R_Pint = value; }
        }

        /// <summary>
        /// RPint
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement PCI à puissance intermédiaire", Unit="%", Value = "0", Min = "0", Max = "150")]
        public double R_Pint
        {
            get { return M_Generateur.R_Pint; }
            set { M_Generateur.R_Pint = value; }
        }

        /// <summary>
        /// Valeur_Mesuree_Defaut_Q_po_30
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée des pertes à l'arrêt", Value = "0")]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Q_po_30
        {
            get { return M_Generateur.Valeur_Mesuree_Defaut_Q_po_30; }
            set { M_Generateur.Valeur_Mesuree_Defaut_Q_po_30 = value; }
        }

        /// <summary>
        /// Q_po_30
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Pertes à l'arrêt mesurées par défaut", Unit="W", Value = "0", Min = "0")]
        public double Q_po_30
        {
            get { return M_Generateur.Q_po_30; }
            set { M_Generateur.Q_po_30 = value; }
        }

        /// <summary>
        /// chargement_chaud_bois
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de chaudière bois", Value = "1")]
        public E_Chargement_Chaudiere_Bois Chargement_Chaudiere_Bois
        {
            get { return M_Generateur.Chargement_Chaudiere_Bois; }
            set { M_Generateur.Chargement_Chaudiere_Bois = value; }
        }

        /// <summary>
        /// type_accumulateur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type d'accumulateur gaz", Value = "1")]
        public E_Accumulateur_Gaz Accumulateur_Gaz
        {
            get { return M_Generateur.Accumulateur_Gaz; }
            set { M_Generateur.Accumulateur_Gaz = value; }
        }

        /// <summary>
        /// Q_veille
        /// </summary>
        [RentaRo_Group("Auxiliaires du générateur")]
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique à charge nulle", Unit="W", Value = "0", Min = "0")]
        public double Q_veille
        {
            get { return M_Generateur.Q_veille; }
            set { M_Generateur.Q_veille = value; }
        }

        /// <summary>
        /// Valeur_Mesuree_Defaut_Q_aux_nom
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de consommation électrique à la puissance nominale", Value = "0")]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Q_aux_nom
        {
            get { return M_Generateur.Valeur_Mesuree_Defaut_Q_aux_nom; }
            set { M_Generateur.Valeur_Mesuree_Defaut_Q_aux_nom = value; }
        }

        /// <summary>
        /// Q_aux_nom
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "ModeConso électrique à la puissance nominale", Unit="W", Value = "0", Min = "0")]
        public double Q_aux_nom
        {
            get { return M_Generateur.Q_aux_nom; }
            set { M_Generateur.Q_aux_nom = value; }
        }

        /// <summary>
        /// alim_Chaud_Bois
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type d'alimentation de chaudière bois", Value = "1")]
        public E_Chaudiere_Bois Alim_Chaudiere_Bois
        {
            get { return M_Generateur.Alim_Chaudiere_Bois; }
            set { M_Generateur.Alim_Chaudiere_Bois = value; }
        }
        /// <summary>
        /// TypeCombustibleBois
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de combustible bois principal (0 - Sans objet, 1 - Bois granulés, 2 - Bois bûches, 3 - Bois plaquettes)", Unit="-", Value = "0")]
        public RT_TypesCombustiblesBois TypeCombustibleBois
        {
            get { return M_Generateur.TypeCombustibleBois; }
            set { M_Generateur.TypeCombustibleBois = value; }
        }
        /// <summary>
        /// Ventil_Emission
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Ventilateur côté émission", Value = "1")]
        public E_Ventil_Emission Ventil_Emission
        {
            get { return M_Generateur.Ventil_Emission; }
            set { M_Generateur.Ventil_Emission = value; }
        }

        /// <summary>
        /// Is_Cogeneration
        /// </summary>
        [RentaRo_Group("Module de cogénération")]
        [DataMember]
        [RentaRo_Property(Title = "Y-a-t'il un module de cogénération ?", Value = "0")]
        public RT_Oui_Non Is_Cogeneration
        {
            get { return M_Generateur.Is_Cogeneration; }
            set { M_Generateur.Is_Cogeneration = value; }
        }

        /// <summary>
        /// Id_app_inte
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type d'apopoint d'un cogénérateur", Value = "0")]
        public E_Cogeneration_Appoint_Separe_Integre Id_app_inte
        {
            get { return M_Generateur.Id_app_inte; }
            set { M_Generateur.Id_app_inte = value; }
        }

        /// <summary>
        /// Pn_th_coge
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance nominale du module de cogénération (hors appoint intégré)", Unit="kW", Value = "0", Min = "0")]
        public double Pn_th_coge
        {
            get { return M_Generateur.Pn_th_coge; }
            set { M_Generateur.Pn_th_coge = value; }
        }

        /// <summary>
        /// Pn_Prelec
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique produite nominale", Unit="kW", Value = "0", Min = "0")]
        public double Pn_Prelec
        {
            get { return M_Generateur.Pn_Prelec; }
            set { M_Generateur.Pn_Prelec = value; }
        }

        /// <summary>
        /// R_Prelec
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement de la production électrique pour un cycle de 30 mn", Unit="%", Value = "0", Min = "0", Max = "100")]
        public double R_Prelec
        {
            get { return M_Generateur.R_Prelec; }
            set { M_Generateur.R_Prelec = value; }
        }

        /// <summary>
        /// R_activ_Prelec
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Temps nécessaire pour atteindre le régime stationnaire de production électrique", Unit="-", Value = "0", Min = "0", Max = "1")]
        public double R_activ_Prelec
        {
            get { return M_Generateur.R_activ_Prelec; }
            set { M_Generateur.R_activ_Prelec = value; }
        }
        #endregion
    }
}
