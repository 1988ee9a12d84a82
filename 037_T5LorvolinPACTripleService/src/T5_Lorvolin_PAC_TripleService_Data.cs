/*
 * Describes one heat pump generator model for a calculation engine: the class is exported through
 * MEF and serialized to XML under a fixed root name. The constructor fills fixed performance, Pabs
 * and COR matrices for the _Ch, _Ecs and _Fr services, plus part-load settings. Public properties
 * tagged with RentaRo_Property hold the choosable values, such as the Pac_Aquarea model,
 * priorities and temperature limits. Computed getters combine these: Theta_max_av_IGen folds the
 * _Ch and _Ecs limits into one ceiling, and Val_Cop_Ecs switches on the chosen model. Protected
 * helpers convert numeric arrays to and from strings that use spaces and semicolons in invariant
 * culture.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Linq;
using System.Text;
using System.Globalization;
using System.Xml.Serialization;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;


namespace T5_Lorvolin_PAC_TripleService
{
    /// <summary>
    /// The MEF Export lets a composition container find this class under the
    /// IData_Source_Ballon_Base_Extension contract, and XmlRoot fixes the XML root element name
    /// whatever the class is called.
    /// </summary>
    [Export(typeof(RT2012.Extensions.IData_Source_Ballon_Base_Extension))]
    [XmlRoot("T5_Lorvolin_PAC_TripleService")]
    public class T5_Lorvolin_PAC_TripleService_Data : Data_Object_Base, IData_Source_Ballon_Base_Extension, NORBEMEX_Data_Generateur, IData_Generateur_Thermodynamique, IData_Service_Chauffage, IData_Service_ECS, IData_Service_Refroidissement
    {

        /// <summary>
        /// XmlSerializer calls this parameterless constructor before it fills public properties, so
        /// the XmlIgnore'd matrices and part-load fields set here are what a deserialized instance
        /// carries.
        /// </summary>
        public T5_Lorvolin_PAC_TripleService_Data()
        {
            Statut_Donnee_Ch = E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree;
            Statut_Donnee_Fr = E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree;

            // _Ch and _Fr matrices are 5×5 and _Ecs matrices are 7×5. For _Ch only rows 1–2,
            // columns 1–3 are nonzero, and Pabs_Ch and COR_Ch use exactly the same cells, so an
            // edit to one matrix must keep all three aligned cell by cell.
            Performance_Ch = new double[,]  { {   0.000, 0.000, 0.000, 0.000, 0.000},
                                              {   0.000, 3.180, 3.770,  5.23, 0.000},
                                              {   0.000, 2.400, 2.860, 3.720, 0.000},
                                              {   0.000, 0.000, 0.000, 0.000, 0.000},
                                              {   0.000, 0.000, 0.000, 0.000, 0.000} };

            Pabs_Ch = new double[,] { {   0.000, 0.000, 0.000, 0.000, 0.000},
                                              {   0.000, 1.410, 1.190, 0.870, 0.000},
                                              {   0.000, 1.670, 1.400, 1.230, 0.000},
                                              {   0.000, 0.000, 0.000, 0.000, 0.000},
                                              {   0.000, 0.000, 0.000, 0.000, 0.000} };

            // COR_Ch holds 1.0 wherever Performance_Ch has a value and 0.0 everywhere else.
            COR_Ch = new double[,] { {   0.000, 0.000, 0.000, 0.000, 0.000},
                                              {   0.000, 1.000, 1.000, 1.000, 0.000},
                                              {   0.000, 1.000, 1.000, 1.000, 0.000},
                                              {   0.000, 0.000, 0.000, 0.000, 0.000},
                                              {   0.000, 0.000, 0.000, 0.000, 0.000} };

            Statut_Donnee_Ecs = E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree;

            // Only cell [4,2] is nonzero here (2.56), and Pabs_Ecs[4,2] is 1.10; these equal what
            // Val_Cop_Ecs and Val_Pabs_Ecs return for HR_200. The matrices themselves do not
            // change with Pac_Aquarea.
            Performance_Ecs = new double[,] { { 0.000, 0.000, 0.000, 0.000, 0.000 },
                                              { 0.000, 0.000, 0.000, 0.000, 0.000 },
                                              { 0.000, 0.000, 0.000, 0.000, 0.000 },
                                              { 0.000, 0.000, 0.000, 0.000, 0.000 },
                                              { 0.000, 0.000, 2.560, 0.000, 0.000 },
                                              { 0.000, 0.000, 0.000, 0.000, 0.000 },
                                              { 0.000, 0.000, 0.000, 0.000, 0.000 } };

            Pabs_Ecs = new double[,] { { 0.000, 0.000, 0.000, 0.000, 0.000 },
                                              { 0.000, 0.000, 0.000, 0.000, 0.000 },
                                              { 0.000, 0.000, 0.000, 0.000, 0.000 },
                                              { 0.000, 0.000, 0.000, 0.000, 0.000 },
                                              { 0.000, 0.000, 1.100, 0.000, 0.000 },
                                              { 0.000, 0.000, 0.000, 0.000, 0.000 },
                                              { 0.000, 0.000, 0.000, 0.000, 0.000 } };

            COR_Ecs = new double[,] { { 0.000, 0.000, 0.000, 0.000, 0.000 },
                                              { 0.000, 0.000, 0.000, 0.000, 0.000 },
                                              { 0.000, 0.000, 0.000, 0.000, 0.000 },
                                              { 0.000, 0.000, 0.000, 0.000, 0.000 },
                                              { 0.000, 0.000, 1.000, 0.000, 0.000 },
                                              { 0.000, 0.000, 0.000, 0.000, 0.000 },
                                              { 0.000, 0.000, 0.000, 0.000, 0.000 } };

            Statut_Donnee_Fr = E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree;

            // _Fr has a different pattern from _Ch: its nonzero cells are rows 1 and 3, columns
            // 2–3, and Pabs_Fr and COR_Fr use the same cells.
            Performance_Fr = new double[,] { {   0.000, 0.000, 0.000, 0.000, 0.000},
                                              {   0.000, 0.000, 3.330, 2.990, 0.000},
                                              {   0.000, 0.000, 0.000, 0.000, 0.000},
                                              {   0.000, 0.000, 5.430, 3.520, 0.000},
                                              {   0.000, 0.000, 0.000, 0.000, 0.000} };

            Pabs_Fr = new double[,] { {   0.000, 0.000, 0.000, 0.000, 0.000},
                                              {   0.000, 0.000, 1.420, 1.310, 0.000},
                                              {   0.000, 0.000, 0.000, 0.000, 0.000},
                                              {   0.000, 0.000, 0.480, 0.420, 0.000},
                                              {   0.000, 0.000, 0.000, 0.000, 0.000} };

            COR_Fr = new double[,] { {   0.000, 0.000, 0.000, 0.000, 0.000},
                                              {   0.000, 0.000, 1.000, 1.000, 0.000},
                                              {   0.000, 0.000, 0.000, 0.000, 0.000},
                                              {   0.000, 0.000, 1.000, 1.000, 0.000},
                                              {   0.000, 0.000, 0.000, 0.000, 0.000} };

            // _Ch and _Fr get identical part-load settings: continuous compressor mode, LRcontmin
            // 0.4, CCP_LRcontmin 1.0 and Taux 0.0115. Statut_Taux_Ch and Statut_Taux_Fr are not
            // assigned here, so they keep their enum's default value.
            Statut_Fonct_Part_Ch = E_Valeur_Declaree_Defaut.Valeur_Declaree;
            Fonctionnement_Compresseur_Ch = E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur;
            Statut_Fonctionnement_Continu_Ch = E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut;
            LRcontmin_Ch = 0.4;
            CCP_LRcontmin_Ch = 1.0;
            Taux_Ch = 0.0115;

            Statut_Fonct_Part_Fr = E_Valeur_Declaree_Defaut.Valeur_Declaree;
            Fonctionnement_Compresseur_Fr = E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur;
            Statut_Fonctionnement_Continu_Fr = E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut;
            LRcontmin_Fr = 0.4;
            CCP_LRcontmin_Fr = 1.0;
            Taux_Fr = 0.0115;
        }
        ~T5_Lorvolin_PAC_TripleService_Data()
        {
        }

        /// <summary>
        /// Fields marked XmlIgnore are never read from or written to XML, so a reloaded object
        /// takes their values from the constructor.
        /// </summary>
        [XmlIgnore]
        internal E_Existe_Valeur_Certifiee Statut_Donnee_Ch;
        [XmlIgnore]
        internal E_Existe_Valeur_Certifiee Statut_Donnee_Fr;
        [XmlIgnore]
        internal double[,] Performance_Ch;
        [XmlIgnore]
        internal double[,] Pabs_Ch;
        [XmlIgnore]
        internal double[,] COR_Ch;
        /// <summary>
        /// The Statut_Val_Pivot fields for _Ch, _Ecs and _Fr are never assigned in this class and
        /// hold their enum's default value.
        /// </summary>
        [XmlIgnore]
        internal E_Valeur_Certifie_Justifiee_Defaut Statut_Val_Pivot_Ch;

        [XmlIgnore]
        internal E_Existe_Valeur_Certifiee Statut_Donnee_Ecs;
        [XmlIgnore]
        internal double[,] Performance_Ecs;
        [XmlIgnore]
        internal double[,] Pabs_Ecs;
        [XmlIgnore]
        internal double[,] COR_Ecs;
        [XmlIgnore]
        internal E_Valeur_Certifie_Justifiee_Defaut Statut_Val_Pivot_Ecs;

        [XmlIgnore]
        internal double[,] Performance_Fr;
        [XmlIgnore]
        internal double[,] Pabs_Fr;
        [XmlIgnore]
        internal double[,] COR_Fr;
        [XmlIgnore]
        internal E_Valeur_Certifie_Justifiee_Defaut Statut_Val_Pivot_Fr;


        #region Propreties

        /// <summary>
        /// Choix de la PAC
        /// </summary>
        [RentaRo_Property(Title = "Choix de la PAC Aquarea", Unit = "-", Value = "0")]
        public E_PAC_AQUAREA Pac_Aquarea { get; set; }

        /// <summary>
        /// Nombre de générateurs identiques
        /// </summary>
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public int Rdim { get; set; }

        /// <summary>
        /// Indice de priorité en Chauffage : Lorsque plus d'un système est installé dans une installation, chacun des systèmes doit avoir un indice de priorité, 
        /// sauf en l'absence de système d'ECS, et doit être renseigné dans le fichier ISO (les doublons sont interdits).
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité en Chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch { get; set; }

        /// <summary>
        /// Indice de priorité en refroidissement : Lorsque plus d'un système est installé dans une installation, chacun des systèmes doit avoir un indice de priorité, 
        /// sauf en l'absence de système d'ECS, et doit être renseigné dans le fichier ISO (les doublons sont interdits).
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité en Refroidissement", Value = "1", Min = "1")]
        public int Idpriorite_Fr { get; set; }


        /// <summary>
        /// Indice de priorité en Ecs : Lorsque plus d'un système est installé dans une installation, chacun des systèmes doit avoir un indice de priorité, 
        /// sauf en l'absence de système d'ECS, et doit être renseigné dans le fichier ISO (les doublons sont interdits).
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs { get; set; }


        /// <summary>
        /// Identifiant de la source amont.
        /// </summary>
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont { get; set; }


        /// <summary>
        /// This getter and the Theta_Amont/Theta_Aval getters below return fixed enum members
        /// whatever the properties hold, so no input can change the system kind or temperature
        /// classes for this model.
        /// </summary>
        [XmlIgnore]
        internal E_Systeme_Thermodynamique_triple_Service Sys_Thermo_ds
        {
            get
            {
                return E_Systeme_Thermodynamique_triple_Service.Pac_air_exterieur_eau;
            }
        }


        #region Donnees Chauffage

        [XmlIgnore]
        internal E_Temperatures_Aval_Air_Eau_Ch Theta_Aval_Air_Eau_Ch
        {
            get
            {
                return E_Temperatures_Aval_Air_Eau_Ch.Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius;
            }
        }

        [XmlIgnore]
        internal E_Temperatures_Amont_Air_Eau_Ch Theta_Amont_Air_Eau_Ch
        {
            get
            {
                return E_Temperatures_Amont_Air_Eau_Ch.Moins_Sept_celsius_Deux_celsius_Sept_celsius;
            }
        }



        /// <summary>
        /// Val_Cop_Ch and Val_Pabs_Ch start at 0.0 and nothing in this class sets them, unlike
        /// Val_Cop_Ecs, which is computed from Pac_Aquarea.
        /// </summary>
        internal double Val_Cop_Ch { get; set; }
        internal double Val_Pabs_Ch{ get; set; }

       



        /// <summary>
        /// Theta_max_av_IGen uses Theta_Max_Av_Ch only when Lim_Theta_Ch is not Pas_de_limite;
        /// Theta_Min_Am_Ch is not read anywhere in this class.
        /// </summary>
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en Chauffage", Value = "1"), RentaRo_Group("Températures limites de fonctionnement")]
        public E_Lim_T Lim_Theta_Ch { get; set; }



        /// <summary>
        /// Min = "0" is metadata handed to RentaRo; the setter itself accepts any value.
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ch { get; set; }


        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ch { get; set; }


        /// <summary>
        /// Returns Theta_Min_Av_Fr when Lim_Theta_Fr is anything other than Pas_de_limite, and 0.0
        /// otherwise. For example, a limited Lim_Theta_Fr with Theta_Min_Av_Fr = 7 gives 7, while
        /// Pas_de_limite gives 0.0 whatever Theta_Min_Av_Fr holds.
        /// </summary>
        [XmlIgnore]
        public double Theta_min_av_IGen 
        { 
            get
            {
                if (Lim_Theta_Fr != E_Lim_T.Pas_de_limite)
                {
                    return Theta_Min_Av_Fr;
                }
                return 0.0;
            }
        }


        #endregion


        #region Donnees Ecs

        /// <summary>
        /// Like those for _Ch, the _Ecs temperature classes are constants.
        /// </summary>
        [XmlIgnore]
        internal RT2012.Extensions.Enums.E_Temperatures_Aval_Air_Eau_Ecs Theta_Aval_Air_Eau_Ecs
        {
            get
            {
                return RT2012.Extensions.Enums.E_Temperatures_Aval_Air_Eau_Ecs.Quarante_Cinq_celsius;
            }
        }

        [XmlIgnore]
        internal RT2012.Extensions.Enums.E_Temperatures_Amont_Air_Eau_Ecs Theta_Amont_Air_Eau_Ecs
        {
            get
            {
                return RT2012.Extensions.Enums.E_Temperatures_Amont_Air_Eau_Ecs.Sept_celsius;
            }
        }


        /// <summary>
        /// Switches on Pac_Aquarea: HR_200 gives 2.56 and HRS_200 gives 2.47. Any other value,
        /// including one outside the enum, takes the default branch and also gives 2.47.
        /// </summary>
        [XmlIgnore]
        internal double Val_Cop_Ecs { get 
        {
            switch (this.Pac_Aquarea)
            {
                case E_PAC_AQUAREA.HR_200:
                    return 2.56;
                case E_PAC_AQUAREA.HRS_200:
                    return 2.47;
                default:
                    return 2.47;
            }
        }
        }

        /// <summary>
        /// Follows the same switch as Val_Cop_Ecs: HR_200 gives 1.10, while HRS_200 and every other
        /// value give 1.06. When a model is added, both switches need the same case.
        /// </summary>
        [XmlIgnore]
        internal double Val_Pabs_Ecs { 
            get
            {
                switch (this.Pac_Aquarea)
                {
                    case E_PAC_AQUAREA.HR_200:
                        return 1.10;
                    case E_PAC_AQUAREA.HRS_200:
                        return 1.06;
                    default:
                        return 1.06;
                }
            }
        }


        /// <summary>
        /// Only Lim_Theta_Ecs and Theta_Max_Av_Ecs feed Theta_max_av_IGen; Theta_Min_Am_Ecs is not
        /// read in this class.
        /// </summary>
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en ecs", Value = "1"), RentaRo_Group("Températures limites de fonctionnement")]
        public E_Lim_T Lim_Theta_Ecs { get; set; }



        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ecs { get; set; }

        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ecs { get; set; }


        #endregion


        #region Donnees Fr

        /// <summary>
        /// The _Fr temperature classes are constants as well.
        /// </summary>
        [XmlIgnore]
        internal E_Temperatures_Aval_Air_Eau_Fr Theta_Aval_Air_Eau_Fr 
        {
            get
            {
                return E_Temperatures_Aval_Air_Eau_Fr.Neuf_et_demi_et_quinze_et_vingt_et_demi_celsius;
            }
        }

        [XmlIgnore]
        internal E_Temperatures_Amont_Air_Eau_Fr Theta_Amont_Air_Eau_Fr 
        {
            get
            {
                return E_Temperatures_Amont_Air_Eau_Fr.Trente_Cinq_celsius_et_Quarante_cinq_Celsius;
            }
        }

        /// <summary>
        /// Val_Cop_Fr and Val_Pabs_Fr start at 0.0 and are not set anywhere in this class.
        /// </summary>
        [XmlIgnore]
        internal double Val_Cop_Fr { get; set; }

        [XmlIgnore]
        internal double Val_Pabs_Fr { get; set; }


        /// <summary>
        /// When this is not Pas_de_limite, Theta_min_av_IGen returns Theta_Min_Av_Fr;
        /// Theta_Max_Am_Fr is not read here.
        /// </summary>
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en refroidissement", Value = "1"), RentaRo_Group("Températures limites de fonctionnement")]
        public E_Lim_T Lim_Theta_Fr { get; set; }


        [RentaRo_Property(Title = "Température minimum aval au delà de laquelle la machine ne peut plus fonctionner en refroidissement", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Min_Av_Fr { get; set; }


        [RentaRo_Property(Title = "Température maximale amont en-dessous de laquelle la machine ne peut plus fonctionner en refroidissement", Unit = "°C", Value = "0")]
        public double Theta_Max_Am_Fr { get; set; }

        #endregion


        /// <summary>
        /// The emitter types for _Ch and _Fr are separate inputs, and nothing in this class reads
        /// either one.
        /// </summary>
        [RentaRo_Property(Title = "Typologies du système d'émission pour le chaffage", Value = "1")]
        public E_Emetteur Typo_Emetteur_Ch { get; set; }

        [RentaRo_Property(Title = "Typologies du système d'émission pour le refroidissement", Value = "1")]
        public E_Emetteur Typo_Emetteur_Fr { get; set; }


        [XmlIgnore]
        internal E_Valeur_Declaree_Defaut Statut_Fonct_Part_Ch;
        [XmlIgnore]
        internal E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ch;
        [XmlIgnore]
        internal E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Ch;
        [XmlIgnore]
        internal double LRcontmin_Ch;
        [XmlIgnore]
        internal double CCP_LRcontmin_Ch;
        [XmlIgnore]
        internal E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Ch;
        [XmlIgnore]
        internal double Taux_Ch;



        [XmlIgnore]
        internal E_Valeur_Declaree_Defaut Statut_Fonct_Part_Fr;
        [XmlIgnore]
        internal E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Fr;
        [XmlIgnore]
        internal E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Fr;
        [XmlIgnore]
        internal double LRcontmin_Fr;
        [XmlIgnore]
        internal double CCP_LRcontmin_Fr;
        [XmlIgnore]
        internal E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Fr;
        [XmlIgnore]
        internal double Taux_Fr;

        /// <summary>
        /// Id_Fl_Aval is always E_Id_Fluide.Eau, Id_Fl_Amont is always RT_Id_Fl_Amont.Air and
        /// Id_Fou_Gen is always PAC, whatever Pac_Aquarea holds.
        /// </summary>
        public RT2012.Extensions.E_Id_Fluide Id_Fl_Aval { get { return E_Id_Fluide.Eau; } }

        public RT_Id_Fl_Amont Id_Fl_Amont { get { return RT_Id_Fl_Amont.Air; } }

        /// <summary>
        /// Val_Temp_Aval is never initialized in this class, so it stays null until something
        /// assigns it.
        /// </summary>
        public double[] Val_Temp_Aval { get; set; }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.PAC; } }


        /// <summary>
        /// Starts at 100.0 and lowers the result to Theta_Max_Av_Ch and/or Theta_Max_Av_Ecs for
        /// each service whose limit is enabled, so the tighter limit wins. For example, both
        /// enabled at 55 and 60 gives 55, only _Ecs enabled at 60 gives 60, and neither enabled
        /// gives 100.0. An enabled limit left at 0.0 brings the result down to 0.0.
        /// </summary>
        [XmlIgnore]
        public double Theta_max_av_IGen
        {
            get
            {
                double computedThetaMax = 100.0;

                if (Lim_Theta_Ch != E_Lim_T.Pas_de_limite)
                {
                    computedThetaMax = Math.Min(computedThetaMax, this.Theta_Max_Av_Ch);
                }

                if (Lim_Theta_Ecs != E_Lim_T.Pas_de_limite)
                {
                    computedThetaMax = Math.Min(computedThetaMax, this.Theta_Max_Av_Ecs);
                }

                return computedThetaMax;
            }
        }


        #endregion


        #region Get_Set Methods for CALCULATION

        /// <summary>
        /// Appends each value in invariant culture plus a space, then drops the final space, so
        /// {1.5, 2} becomes "1.5 2". An empty array leaves nothing to trim, and Remove(-1, 1)
        /// throws ArgumentOutOfRangeException.
        /// </summary>
        protected string ConvertDoubleArrayToString(double[] anArray)
        {
            StringBuilder theString = new StringBuilder();
            for (int i = 0; i < anArray.Length; i++)
            {
                theString.Append(anArray[i].ToString(CultureInfo.InvariantCulture) + " ");
            }
            theString = theString.Remove(theString.Length - 1, 1);

            return theString.ToString();
        }

        /// <summary>
        /// Splits on spaces and skips empty entries, so repeated spaces do no harm and an empty
        /// string yields an empty array. Commas become periods, so "2,5" parses as 2.5; any token
        /// that still is not a number makes double.Parse throw FormatException.
        /// </summary>
        protected double[] ConvertStringToDoubleArray(string anArray)
        {
            string[] str = anArray.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);

            double[] returnedArray = new double[str.Length];
            int cpt = 0;
            foreach (string s in str)
            {

                returnedArray[cpt] = double.Parse(s.Trim().Replace(",", "."), CultureInfo.InvariantCulture);
                cpt++;
            }

            return returnedArray;
        }

        /// <summary>
        /// Rows are split on ';' and values on spaces. The result has one row per ';' segment and
        /// as many columns as the longest row, and missing cells keep 0.0: "1 2;3" gives
        /// {{1,2},{3,0}}. A trailing ';' adds an all-zero row, because the empty segment still
        /// counts as a row.
        /// </summary>
        protected double[,] ConvertStringToDouble2DArray(string anArray)
        {
            string[] arrayString = anArray.Split(';');
            List<string[]> arrayStringSplit = new List<string[]>();
            foreach (string s in arrayString)
            {
                arrayStringSplit.Add(s.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
            }

            // Split always returns at least one segment, so Max never runs on an empty sequence;
            // an empty input gives a 1×0 array.
            int maxColumn = arrayStringSplit.Select(column => column.Count()).Max();

            double[,] arrayReturned = new double[arrayString.Count(), maxColumn];
            int i, cpt = 0;
            foreach (string[] s in arrayStringSplit)
            {
                i = 0;
                foreach (string ss in s)
                {
                    arrayReturned[cpt, i] = double.Parse(ss.Trim().Replace(",", "."), CultureInfo.InvariantCulture);
                    i++;
                }
                cpt++;
            }

            return arrayReturned;
        }

        /// <summary>
        /// Writes each row's values with a trailing space, then a ';', and trims the last two
        /// characters. So {{1,2},{3,0}} becomes "1 2 ;3 0", which ConvertStringToDouble2DArray
        /// reads back in the same shape. An array with no rows leaves nothing to trim, and Remove
        /// throws.
        /// </summary>
        protected string ConvertDouble2DArrayToString(double[,] anArray)
        {
            StringBuilder theString = new StringBuilder();
            for (int idx1 = 0; idx1 <= anArray.GetUpperBound(0); idx1++)
            {
                for (int idx2 = 0; idx2 <= anArray.GetUpperBound(1); idx2++)
                {
                    theString.Append(anArray[idx1, idx2].ToString(CultureInfo.InvariantCulture) + " ");
                }
                theString.Append(";");
            }
            theString = theString.Remove(theString.Length - 2, 2);

            return theString.ToString();
        }

        /// <summary>
        /// Uses the same row and column rules as ConvertStringToDouble2DArray, but parses with
        /// float.Parse, so values keep only float precision.
        /// </summary>
        protected float[,] ConvertStringToFloat2DArray(string anArray)
        {
            string[] arrayString = anArray.Split(';');
            List<string[]> arrayStringSplit = new List<string[]>();
            foreach (string s in arrayString)
            {
                arrayStringSplit.Add(s.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
            }

            int maxColumn = arrayStringSplit.Select(column => column.Count()).Max();

            float[,] arrayReturned = new float[arrayString.Count(), maxColumn];
            int i, cpt = 0;
            foreach (string[] s in arrayStringSplit)
            {
                i = 0;
                foreach (string ss in s)
                {
                    arrayReturned[cpt, i] = float.Parse(ss.Trim().Replace(",", "."), CultureInfo.InvariantCulture);
                    i++;
                }
                cpt++;
            }
            return arrayReturned;
        }

        /// <summary>
        /// Uses the same "a b ;c d" layout as ConvertDouble2DArrayToString, for float values.
        /// </summary>
        protected string ConvertFloat2DArrayToString(float[,] anArray)
        {
            StringBuilder theString = new StringBuilder();
            for (int idx1 = 0; idx1 <= anArray.GetUpperBound(0); idx1++)
            {
                for (int idx2 = 0; idx2 <= anArray.GetUpperBound(1); idx2++)
                {
                    theString.Append(anArray[idx1, idx2].ToString(CultureInfo.InvariantCulture) + " ");
                }
                theString.Append(";");
            }
            theString = theString.Remove(theString.Length - 2, 2);

            return theString.ToString();
        }

        /// <summary>
        /// Uses the same format as ConvertDoubleArrayToString, for integers, and also throws on an
        /// empty array.
        /// </summary>
        protected string ConvertIntArrayToString(int[] anArray)
        {
            StringBuilder theString = new StringBuilder();
            for (int i = 0; i < anArray.Length; i++)
            {
                theString.Append(anArray[i].ToString(CultureInfo.InvariantCulture) + " ");
            }
            theString = theString.Remove(theString.Length - 1, 1);

            return theString.ToString();
        }

        /// <summary>
        /// There is no comma-to-period replacement here, so a token such as "1,5" makes int.Parse
        /// throw FormatException.
        /// </summary>
        protected int[] ConvertStringToIntArray(string anArray)
        {
            string[] str = anArray.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);

            int[] returnedArray = new int[str.Length];
            int cpt = 0;
            foreach (string s in str)
            {

                returnedArray[cpt] = int.Parse(s.Trim(), CultureInfo.InvariantCulture);
                cpt++;
            }

            return returnedArray;
        }

        /// <summary>
        /// Follows the double version's rules: ';' separates rows, missing cells stay 0, and a
        /// trailing ';' adds a zero row; commas are not replaced.
        /// </summary>
        protected int[,] ConvertStringToInt2DArray(string anArray)
        {
            string[] arrayString = anArray.Split(';');
            List<string[]> arrayStringSplit = new List<string[]>();
            foreach (string s in arrayString)
            {
                arrayStringSplit.Add(s.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
            }

            int maxColumn = arrayStringSplit.Select(column => column.Length).Max();

            int[,] arrayReturned = new int[arrayString.Length, maxColumn];
            int i, cpt = 0;
            foreach (string[] s in arrayStringSplit)
            {
                i = 0;
                foreach (string ss in s)
                {
                    arrayReturned[cpt, i] = int.Parse(ss.Trim(), CultureInfo.InvariantCulture);
                    i++;
                }
                cpt++;
            }

            return arrayReturned;
        }

        /// <summary>
        /// Writes rows as "a b ;c d", the form ConvertStringToInt2DArray reads back.
        /// </summary>
        protected string ConvertInt2DArrayToString(int[,] anArray)
        {
            StringBuilder theString = new StringBuilder();
            for (int idx1 = 0; idx1 <= anArray.GetUpperBound(0); idx1++)
            {
                for (int idx2 = 0; idx2 <= anArray.GetUpperBound(1); idx2++)
                {
                    theString.Append(anArray[idx1, idx2].ToString(CultureInfo.InvariantCulture) + " ");
                }
                theString.Append(";");
            }
            theString = theString.Remove(theString.Length - 2, 2);

            return theString.ToString();
        }

        #endregion
    }

}
