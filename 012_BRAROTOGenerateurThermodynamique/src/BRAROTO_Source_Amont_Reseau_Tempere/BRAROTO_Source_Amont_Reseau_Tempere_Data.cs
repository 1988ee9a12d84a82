/*
 * Holds the input data for a tempered heat-network upstream source. Users enter four temperatures
 * through the RentaRo-titled properties, and the values are read from XML under the root element
 * declared here. The fluid and source-type properties return fixed values. The engine class reads
 * this object through its Data property and uses either the heating-season setpoint and evaporator
 * delta or the off-season pair.
 */
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using RT2012.Extensions;
using RentaRo;

namespace BRAROTO_Source_Amont_Reseau_Tempere
{
    [Export(typeof(IData_Source_Amont_Extension))]
    [XmlRootAttribute("BRAROTO_Source_Amont_Reseau_Tempere")]
    public class BRAROTO_Source_Amont_Reseau_Tempere_Data : Data_Object_Base, IData_Source_Amont_Extension
    {
        #region ------ Appel des Données par Arbalion- Choose ------

        // Température de consigne du réseau en chauffage
        double Theta_Cons_esc_;

        // Température de consigne du réseau hors chauffage
        double Theta_Cons_hesc_;

        // Ecart de température aux bornes de l'évaporateur en ECS seule
        double Delta_theta_Evap_Ecs_;

        // Ecart de température aux bornes de l'évaporateur en chauffage
        double Delta_theta_Evap_Ch_;

        #endregion ------ Appel des Données par Arbalion- Choose ------

        public BRAROTO_Source_Amont_Reseau_Tempere_Data() : base()
        {
        }

        ~BRAROTO_Source_Amont_Reseau_Tempere_Data()
        {
        }

        #region IData_Source_Amont_Extension Membres


        /// <summary>
        /// Fixed to water with no setter; the engine casts it to int for its own Id_Fl_Amont.
        /// </summary>
        [XmlIgnore]
        public RT_Type_Fluide Id_Fl_Amont
        {
            get
            {
                return RT_Type_Fluide.Eau;
            }
        }

        /// <summary>
        /// During the heating season, when the engine's m_Aut_Ch equals 1, the upstream temperature
        /// is this value plus half the absolute heating delta; for example, 10 with
        /// Delta_theta_Evap_Ch of 4 or -4 gives 12.
        /// </summary>
        [RentaRo_Property(Title = "Température de départ de consigne du réseau de chaleur en saison de chauffage")]
        public double Theta_Cons_esc
        {
            get
            {
                return Theta_Cons_esc_;
            }
            set
            {
                Theta_Cons_esc_ = value;
            }
        }

        /// <summary>
        /// Used instead of Theta_Cons_esc whenever m_Aut_Ch is not 1, and paired with
        /// Delta_theta_Evap_Ecs.
        /// </summary>
        [RentaRo_Property(Title = "Température de départ de consigne du réseau de chaleur en hors saison de chauffage")]
        public double Theta_Cons_hesc
        {
            get
            {
                return Theta_Cons_hesc_;
            }
            set
            {
                Theta_Cons_hesc_ = value;
            }
        }
        
        /// <summary>
        /// Only its absolute value is used, then halved, so its sign has no effect on the upstream
        /// temperature.
        /// </summary>
        [RentaRo_Property(Title = "Ecart de température aux bornes de l'évaporateur en mode ECS seule")]
        public double Delta_theta_Evap_Ecs
        {
            get
            {
                return Delta_theta_Evap_Ecs_;
            }
            set
            {
                Delta_theta_Evap_Ecs_ = value;
            }
        }

        [RentaRo_Property(Title = "Ecart de température aux bornes de l'evaportateur en mode chauffage")]
        public double Delta_theta_Evap_Ch
        {
            get
            {
                return Delta_theta_Evap_Ch_;
            }
            set
            {
                Delta_theta_Evap_Ch_ = value;
            }
        }

        /// <summary>
        /// Fixed to Sans_objet because this source is water-based, not air-based.
        /// </summary>
        public RT_Types_Source_Amont_Air Source_Amont_Air
		{
			get { return RT_Types_Source_Amont_Air.Sans_objet; }
		}

        /// <summary>
        /// Always reports a water loop, matching the water fluid returned by Id_Fl_Amont.
        /// </summary>
        public RT_Source_Amont_Eau Source_Amont_Eau
        {
            get { return RT_Source_Amont_Eau.Boucle_Eau; }
        }

        #endregion
    }
}
