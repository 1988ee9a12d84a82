using System;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using RentaRo; //Envoi vers fichier

using RT2012.Extensions;
using Enums = RT2012.Extensions.Enums; 
using RT2012.Extensions.Enums;


//Namespace : RT2012 pour le projet EIN complet, et RT2012.Entree.Eex pour la distribution
namespace RT2012.Entree.Eex
{
    //ClassInterface(ClassInterfaceType.AutoDual) = la classe expose l'interface par défaut. 
    //Une interface de classe particulière doit à priori être dérivée ici et utilisée pour exposer une interface de classe spécifique. 
    [ProgId("RT2012.Entree.Eex.RT_Data_Simu")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class RT_Data_Simu : RT_Data_Objet_Base
    {
        #region Private objects 
        /// <summary>
        /// Enum fields default to their zero member and doubles to 0 when nothing is assigned,
        /// because the constructor sets nothing.
        /// </summary>
        private RT_Departement m_Departement;
        private E_Classe_Altitude m_Altitude;

        //Ajout 6.9.0 : 
        private Enums.RT_Mode_de_calcul m_Mode; //Neuf, ou existant
        private Enums.E_Mode_de_calcul m_Mode_Calcul_RT;
        private Enums.E_Option_Sensibilite m_Option_Sensibilite; //Active ou non le bouton des études de sensibilité dans Validation.
                                                                //Type de sensibilité défini dans vue Batiment (Enum E_Type_Etude_Sensibilite dans onglet Batiment).
                                                                //Destiné à ne pas exposer l'utilisation des études de sensibilité au grand public et
                                                                //éviter des modifications éventuelles non souhaitées.
        private E_Type_Etude_Sensibilite m_Type_Etude_Sensibilite;
        private E_Zone_Ete m_Zone_Ete_Int_Lit;

        /// <summary>
        /// These three temperature fields have no public accessor, so they are neither serialized
        /// nor exposed to COM.
        /// </summary>
        private double m_Temp_base;
        private double m_Temp_ann_moy;
        private double m_Amp_Temp_Moy_Mens;

        #endregion

        #region Constructeurs et destructeur
        public RT_Data_Simu()
        {
        }
        ~RT_Data_Simu()
        {
        }
        #endregion

        //Ajout 6.9.0 : Mode de calcul
        [DataMember()]
        [RentaRo_Property(Title = "Mode de calcul en cours", Value = "0")]
        public Enums.RT_Mode_de_calcul Mode
        {
            get { return this.m_Mode; }
            set { this.m_Mode = value; }
        }

        //Ajout 6.9.0 : Option de sensibilité
        [DataMember()]
        [RentaRo_Property(Title = "Réalisation d'études de sensibilité au niveau du bâtiment", Value = "0")]
        public Enums.E_Option_Sensibilite Option_Sensibilite
        {
            get { return this.m_Option_Sensibilite; }
            set { this.m_Option_Sensibilite = value; }
        }

        /// <summary>
        /// Departement is constrained to the range 1 to 1000 in the property metadata and is
        /// grouped under Localisation.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Département français", Min = "1", Max = "1000")]
        [RentaRo_Group("Localisation")]
        public RT_Departement Departement
        {
            get { return this.m_Departement ; }
            set { this.m_Departement = value; }
        }

        /// <summary>
        /// The metadata default is 1, while an unassigned field holds the enum's zero value.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Zone été (littorale ou intérieure)", Value = "1")]
        public E_Zone_Ete Zone_Ete_Int_Lit
        {
            get { return this.m_Zone_Ete_Int_Lit; }
            set { this.m_Zone_Ete_Int_Lit = value; }
        }

        [DataMember()]
        [RentaRo_Property(Title = "Altitude", Value = "0")]
        public E_Classe_Altitude Altitude
        {
            get { return this.m_Altitude ; } //Valeur par défaut : A0 : 0 m à 400 m 
            set { this.m_Altitude = value; }
        }

        /// <summary>
        /// These two properties are internal, so they carry no DataMember, are invisible to COM
        /// through AutoDual, and are reachable only within this assembly.
        /// </summary>
        internal Enums.E_Mode_de_calcul Mode_Calcul_RT
        {
            get { return this.m_Mode_Calcul_RT; }
            set { this.m_Mode_Calcul_RT = value; }
        }
        internal E_Type_Etude_Sensibilite Type_Etude_Sensibilite
        {
            get { return this.m_Type_Etude_Sensibilite; }
            set { this.m_Type_Etude_Sensibilite = value; }
        }
    }
}
