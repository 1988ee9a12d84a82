using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Extensions.PlugOut.Data;
using System;
using System.ComponentModel;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using RentaRo;
using RE2020.Entree;
using RE2020.Entree.Gen;
using RE2020.Entree.Interfaces;
using RE2020.Extensions.Production_Stockage;
using RE2020.Extensions.Interfaces_Extension.Production_Stockage.Data.COMETH;
namespace RE2020.Entree.Gen
{
    /// <summary>
    /// Source Amont de la BELDAVIO_PACF7
    /// </summary>
    [Export(typeof(IData_Source_Amont_Extension))]
    [XmlRootAttribute("T5_BELDAVIO_PACF7_Source_Amont")]
    public class T5_BELDAVIO_PACF7_Source_Amont_Data : IData_Source_Amont_Extension
    {

        public T5_BELDAVIO_PACF7_Source_Amont_Data()
        {
            
            // The greywater model is created up front so that reading ECS_EG before any data is
            // loaded has an object to convert.
            ballon_ECS_EG = new T5_Eauxgrises_Moteur();
        }

        /// <summary>
        /// Nom du Stockage/boulon associé
        /// </summary>
        [RentaRo_Property(Title = "Nom de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        public string Name { get; set; }

        /// <summary>
        /// l'index du Stockage/Ballon associé
        /// </summary>
        [RentaRo_Property(Title = "Index de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        public int Index { get; set; }


        /// <summary>
        /// Fluide associé doit être de type Eau
        /// </summary>
        [XmlIgnore]
        public RT_Type_Fluide Id_Fl_Amont
        {
            // The upstream fluid is always water, and it is not saved.
            get { return RT_Type_Fluide.Eau; }
            
        }


        /// <summary>
        /// Source amont d'air non disponible
        /// </summary>
        [XmlIgnore]
        public RT_Types_Source_Amont_Air Source_Amont_Air
        {
            // This source never offers an air upstream source.
            get { return RT_Types_Source_Amont_Air.Non_Source_Air; }
        }
        
        
        /// <summary>
        /// Source amont d'eau non dispo= 6
        /// </summary>
        [XmlIgnore]
        public RT_Source_Amont_Eau Source_Amont_Eau
        {
            // This source never offers a water upstream source either; the only input it carries
            // is the greywater recovery data.
            get { return RT_Source_Amont_Eau.Non_Source_Eau; }
        }

        /// <summary>
        /// Volume total du ballon eaux grises
        /// </summary>
        [RentaRo_Property(Title = "Volume total du ballon d’eaux grises", Unit = "litre", Min = "0", Max = "+infini")]
        public double V_tot_GW { get; set; }

        /// <summary>
        /// Statut du coefficient de pertes thermiques du ballon eaux grises
        /// </summary>
        [RentaRo_Property(Title = "Statut du coefficient de pertes thermiques du ballon,0:sans objet, 1: valeur par défaut, 1: valeur déclarée, 2: valeur certifiée")]
        public E_Val_Certifiee_Declaree_Defaut_Ballon Statut_donnee_UA_s_GW { get; set; }

        /// <summary>
        /// Coefficient de pertes thermiques du ballon
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon", Unit = "W/K", Min = "0", Max = "+infini")]
        public double UA_s_GW { get; set; }

        /// <summary>
        /// Longueur du collceteur des eaux grises
        /// </summary>
        [RentaRo_Property(Title ="Longueur totale du collecteur des eaux grises",Unit ="m",Min ="0", Max ="+infini")]
        public double L_vc_coll_e { get; set; }

        /// <summary>
        /// Coefficient U du collecteur des eaux grises
        /// </summary>
        [RentaRo_Property(Title="Coefficient de pertes thermiques du collecteur",Unit="W/m.K",Min="0",Max="+infini")]
        public double U_coll_GW { get; set; }

        /// <summary>
        /// du Ballon de récupération des eaux grises
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Définition des zones sur laquelle les eaux grises sont récupérées.", Unit = "-", Min = "0", Max = "+infini")]
        public T5_Eauxgrises_Moteur ballon_ECS_EG { get; set; }

        /// <summary>
        /// XmlSerializer cannot write a double[,], so the greywater matrix is saved as a string
        /// under the element ECS_EG. Browsable(false) and EditorBrowsable(Never) keep this string
        /// out of property grids and IntelliSense.
        /// </summary>
        [XmlElement("ECS_EG")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string ECS_EG_DTO
        {
            // Saving goes ballon_ECS_EG, then double[,], then string.
            get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(this.ECS_EG); }
            // Loading goes the other way and replaces ballon_ECS_EG entirely rather than merging
            // into it.
            set { this.ECS_EG = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }


        /// <summary>
        /// Ballon d'eaux grises
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Emetteur(s) d'ECS connecté(s) au ballon de récupération d'eaux grises {Usage de la zone,surface du groupe, Ratem-e,nb d'unités caractéristiques, idcorr_em, %mélangeur, %mitigeur,%temporisateur,app_ecs,corr_util}")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] ECS_EG
        {
            // This property has no backing field. Every read converts ballon_ECS_EG again, so
            // changes must be written back through the setter.
            get {

                return T5_SELRAREL_ERS_Data.ConvertEauxgrisesToDouble2DArray(ballon_ECS_EG);
            }
            set {
                // Assigning a matrix rebuilds ballon_ECS_EG from it, and that object is what gets
                // persisted.
                ballon_ECS_EG = T5_SELRAREL_ERS_Data.ConvertDouble2DArrayToEauxGrises(value); ;
            }
        }
    }
}
