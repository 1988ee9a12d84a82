/*
 * Holds the XML-serialised inputs of the PACF7 grey-water tank source: tank volume, the loss
 * coefficient with its status, collector length and collector loss coefficient, plus the groups of
 * hot-water emitters that feed the tank. The groups live in ballon_ECS_EG, which the serializer
 * skips. They are persisted through ECS_EG_DTO, which turns the matrix form ECS_EG into a string
 * and back. ECS_EG itself converts to and from Eauxgrises through the static helpers of
 * T5_SELRAREL_ERS_Data.
 */
using RentaRo;
using RT2012.Extensions;
using System;
using System.ComponentModel;
using System.ComponentModel.Composition;
using System.Xml.Serialization;

namespace T5_Eaux_grises
{
    [Export(typeof(IData_Source_Amont_Extension))]
    [XmlRoot("T5_BELDAVIO_PACF7_Source_Amont")]
    public class T5_BELDAVIO_PACF7_Source_Amont_Data : IData_Source_Amont_Extension
    {
        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public T5_BELDAVIO_PACF7_Source_Amont_Data()
        {
           
            // Starting with an empty Eauxgrises lets ECS_EG be read before any data is loaded; it
            // then yields zero rows of two columns.
            ballon_ECS_EG = new Eauxgrises();
        }

        #region Interface IRT_Data_Source_Amont

        [RentaRo_Property(Title = "Nom de l'objet",
           Unit = "-", Min = "0", Max = "+infini")]
        public string Name { get; set; }

        [RentaRo_Property(Title = "Index de l'objet",
           Unit = "-", Min = "0", Max = "+infini")]
        public int Index { get; set; }
        /// <summary>
        /// These three fixed values are what the engine reports as its fluid and upstream source
        /// types.
        /// </summary>
        [XmlIgnore]
        public RT_Type_Fluide Id_Fl_Amont => RT_Type_Fluide.Eau;

        [XmlIgnore]
        public RT_Types_Source_Amont_Air Source_Amont_Air => RT_Types_Source_Amont_Air.Sans_objet;

        [XmlIgnore]
        public RT_Source_Amont_Eau Source_Amont_Eau => RT_Source_Amont_Eau.Autre;

        #endregion
        #region Description propriétés
        /// <summary>
        /// Caps the stored volume in the engine, scales its losses by fill fraction and drives the
        /// default loss formula.
        /// </summary>
        [RentaRo_Property(Title = "Volume total du ballon d’eaux grises", Unit = "litre", Min = "0", Max = "+infini")]
        public double V_tot_GW { get; set; }

        /// <summary>
        /// The engine's Initialise picks its loss coefficient from this value; a value matching
        /// none of its branches leaves the coefficient at 0.
        /// </summary>
        [RentaRo_Property(Title = "Statut du coefficient de pertes thermiques du ballon,0:sans objet, 1: valeur par défaut, 1: valeur déclarée, 2: valeur certifiée")]
        public T5_BELDAVIO_PACF7_Ballon_stockage_Data.E_Val_Certifiee_Declaree_Defaut_Ballon Statut_donnee_UA_s_GW { get; set; }

        /// <summary>
        /// Used as given when certified, raised by 20 % when declared, and ignored when the default
        /// applies.
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon", Unit = "W/K", Min = "0", Max = "+infini")]
        public double UA_s_GW { get; set; }

        /// <summary>
        /// Its product with U_coll_GW is the collector loss term in the engine's collector
        /// temperature.
        /// </summary>
        [RentaRo_Property(Title = "Longueur totale du collecteur des eaux grises", Unit = "m", Min = "0", Max = "+infini")]
        public double L_vc_coll_e { get; set; }

        [RentaRo_Property(Title = "Coefficient de pertes thermiques du collecteur", Unit = "W/m.K", Min = "0", Max = "+infini")]
        public double U_coll_GW { get; set; }


        [RentaRo_Property(Title = "Définition des zones sur laquelle les eaux grises sont récupérées.", Unit = "-", Min = "0", Max = "+infini")]
        [XmlIgnore]
        internal Eauxgrises ballon_ECS_EG { get; set; }




        /// <summary>
        /// Emetteur(s) d'ECS connecté(s) au ballon de récupération d'eaux grises {Usage de la zone,surface du groupe, Ratem-e,nb d'unités caractéristiques, idcorr_em, %mélangeur, %mitigeur,%temporisateur,app_ecs,corr_util}
        /// </summary>
        [XmlElement("ECS_EG")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string ECS_EG_DTO
        {
            get
            {
                // Goes through the ECS_EG getter, so the string always reflects the current
                // groups.
                return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(ECS_EG);
            }
            set
            {
                // Parsing is shared with other data classes; the result then passes the width
                // check in the ECS_EG setter.
                ECS_EG = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value);
            }
        }
        [XmlIgnore]
        [RentaRo_Property(Title = "Emetteur(s) d'ECS connecté(s) au ballon de récupération d'eaux grises {Usage de la zone,surface du groupe, Ratem-e,nb d'unités caractéristiques, idcorr_em, %mélangeur, %mitigeur,%temporisateur,app_ecs,corr_util}")]

        [RentaRo_Matrix(IsColored = true)]
        public double[,] ECS_EG
        {
            get
            {
                // A new array is built on each read, so editing the returned matrix changes
                // nothing until it is assigned back.
                return T5_SELRAREL_ERS_Data.ConvertEauxgrisesToDouble2DArray(ballon_ECS_EG);
            }
            set
            {
                // Assignment replaces all groups, and throws ArgumentException for rows narrower
                // than eleven columns.
                ballon_ECS_EG = T5_SELRAREL_ERS_Data.ConvertDouble2DArrayToEauxGrises(value);

            }
        }
        #endregion
    }

}
