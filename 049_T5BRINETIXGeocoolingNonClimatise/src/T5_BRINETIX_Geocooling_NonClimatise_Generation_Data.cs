/*
 * Parameter record for the geocooling distribution and its exchanger, serialized to XML and
 * exported so the composition container can pair it with the engine that names this type in its
 * DataType metadata. RentaRo attributes give each field its label, unit, default and range.
 * Initialise in the engine requires Theta_r_source_lim to be no higher than Theta_d_geo_nom. The
 * explicit interface members forward Index and Name to Data_Object_Base.
 */
using System;
using RentaRo;
using RT2012.Extensions;
using System.ComponentModel.Composition;
using System.Xml.Serialization;

namespace T5_BRINETIX_Geocooling_NonClimatise
{
    [Export(typeof(IData_Distribution_Rafraichissement_Direct_Extension))]
    [XmlRoot("T5_BRINETIX_Geocooling_NonClimatise_Generation")]
    public class T5_BRINETIX_Geocooling_NonClimatise_Generation_Data : Data_Object_Base, IData_Distribution_Rafraichissement_Direct_Extension
    {
        #region constructeur destructeur
        public T5_BRINETIX_Geocooling_NonClimatise_Generation_Data()
        {

        }

        ~T5_BRINETIX_Geocooling_NonClimatise_Generation_Data()
        {
        }
        #endregion

        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont { get; set; }
        [XmlIgnore]
        public RT_Id_Fl_Amont Id_Fl_Amont
        {
            get
            {
                return RT2012.Extensions.RT_Id_Fl_Amont.Eau;
            }
        }


        /// <summary>
        /// The engine splits this length evenly between the supply and return legs when it works
        /// out pipe losses.
        /// </summary>
        [RentaRo_Property(Title = "Longueur totale de distribution intergroupes de l’installation de geocooling en volume rafraichi", Unit = "m", Value = "0", Min = "0")]
        public double Lvc_tot { get; set; }

        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau de distribution intergroupes de geocooling", Unit = "W/m.K", Value = "0", Min = "0")]
        public double Uvc_moy { get; set; }

        /// <summary>
        /// Weight of the outdoor temperature in the pipes' ambient; the rest of the weight goes to
        /// a fixed 26 °C.
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de prise en compte du passage de la distribution dans un espace tampon ", Unit = "-", Value = "1", Min = "0", Max = "1")]
        public double b_dist { get; set; }

        [RentaRo_Property(Title = "Puissance électrique consommée par le ou les circulateurs de la distribution intergroupes au débit nominal", Unit = "W", Value = "0", Min = "0")]
        public double Pcirc_nom { get; set; }

        /// <summary>
        /// Sans_objet is rejected as soon as the loop carries flow, so a real regulation mode must
        /// be chosen.
        /// </summary>
        [RentaRo_Property(Title = "Mode de régulation du circulateur de distribution du geocooling ", Unit = "W", Value = "0", Min = "0")]
        public E_Mode_Regul id_circ { get; set; }

        /// <summary>
        /// Plus half of Delta_Theta_hyst_geo, this is the lowest supply temperature the engine
        /// allows after the exchanger.
        /// </summary>
        [RentaRo_Property(Title = "Température départ d’eau froide de consigne pour la fonction geocooling", Unit = "°C", Value = "15", Min = "15", Max = "25")]
        public double Theta_d_geo_nom { get; set; }
        
        [RentaRo_Property(Title = "Hystérésis de la régulation sur la température départ du système de geocooling ", Unit = "°C", Value = "1", Min = "0", Max = "2")]
        public double Delta_Theta_hyst_geo { get; set; }

        /// <summary>
        /// The loop only runs when the upstream return temperature is below this value and no
        /// emitter is heating.
        /// </summary>
        [RentaRo_Property(Title = "Température limite de retour d’eau côté source pour la désactivation de la fonction geocooling", Unit = "°C", Value = "0", Min = "0", Max = "25")]
        public double Theta_r_source_lim { get; set; }

        /// <summary>
        /// Used in two ways: half of it is subtracted from the upstream temperature for the on/off
        /// test, and all of it sets Pmax in hours without flow.
        /// </summary>
        [RentaRo_Property(Title = "Ecart de température nominal aux bornes de l’échangeur côté la source amont", Unit = "°C", Value = "3", Min = "0")]
        public double Delta_Theta_amont { get; set; }

        /// <summary>
        /// Together with qv_nom_geo, this gives the exchanger's NTU and effectiveness at each
        /// hour's actual flow.
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de transfert thermique de l’échangeur de geocooling aux débits nominaux de part et d’autre", Unit = "W/K", Value = "0", Min = "0")]
        public double UA_geo_nom { get; set; }

        [RentaRo_Property(Title = "Débit volumique nominal circulant dans l’échangeur de geocooling côté source géothermique", Unit = "m^^3/h", Value = "0", Min = "0")]
        public double qv_nom_geo { get; set; } 
    
        #region Membres de NORBEMEX_Data_Distribution_Rafraichissement_Direct

        int NORBEMEX_Data_Distribution_Rafraichissement_Direct.Index
        {
            get
            {
                return base.Index;
            }
            set
            {
                base.Index = value;
            }
        }

        #endregion

        #region Membres de IRT_Data_Distribution_Rafraichissement_Direct

        /// <summary>
        /// Both explicit Index members share base.Index, and Name exposes only a getter through
        /// this interface.
        /// </summary>
        int IRT_Data_Distribution_Rafraichissement_Direct.Index
        {
            get
            {
                return base.Index;
            }
            set
            {
                base.Index = value;
            }
        }

        string IRT_Data_Distribution_Rafraichissement_Direct.Name
        {
            get
            {
                return base.Name;
            }
        }

        #endregion

    }  
}
