/*
 * Simulation-wide settings: calculation mode, whether a fictive cooling system is added, whether
 * sensitivity studies run, location by department, summer zone and altitude class, and whether
 * hourly outputs go to a CSV file. Public properties are plain wrappers with DataMember and
 * RentaRo metadata. Two internal properties hold a second calculation mode and a sensitivity study
 * type; they stay out of the COM class interface and carry no DataMember. Nothing here keeps Mode
 * and Mode_Calcul_RT in step, since they use different types and separate fields.
 */
using RE2020.Extensions;
using RE2020.Extensions.Enums;

namespace RE2020.Entree.Eex
{
    [global::System.Runtime.InteropServices.ClassInterface(global::System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
    [global::System.Runtime.InteropServices.ProgId("RE2020.Entree.Eex.RT_Data_Simu")]
    public class RT_Data_Simu : RT_Data_Objet_Base
    {
        private global::RE2020.Extensions.RT_Departement m_Departement;

        private E_Classe_Altitude m_Altitude;

        /// <summary>
        /// Backs the public Mode, typed RT_Mode_de_calcul, and is separate from m_Mode_Calcul_RT
        /// with its own E_Mode_de_calcul type.
        /// </summary>
        private global::RE2020.Extensions.Enums.RT_Mode_de_calcul m_Mode;

        private E_Mode_de_calcul m_Mode_Calcul_RT;

        private E_Option_Sensibilite m_Option_Sensibilite;

        private E_Type_Etude_Sensibilite m_Type_Etude_Sensibilite;

        private E_Zone_Ete m_Zone_Ete_Int_Lit;

        private double m_Temp_base;

        private double m_Temp_ann_moy;

        private double m_Amp_Temp_Moy_Mens;

        [global::RentaRo.RentaRo_Property(Title="Mode de calcul en cours", Value="0")]
        [global::System.Runtime.Serialization.DataMember]
        public global::RE2020.Extensions.Enums.RT_Mode_de_calcul Mode
        {
            get
            {
                return m_Mode;
            }
            set
            {
                m_Mode = value;
            }
        }

        /// <summary>
        /// Avec_Clim_Fictive and Write_Csv are auto-properties that start at RT_Oui_Non's zero
        /// value; Write_Csv's metadata default of 1 is not applied by this class.
        /// </summary>
        [global::RentaRo.RentaRo_Property(Title="Avec clim fictive ?", Value="0")]
        [global::System.Runtime.Serialization.DataMember]
        public RT_Oui_Non Avec_Clim_Fictive { get; set; }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Réalisation d'études de sensibilité au niveau du bâtiment", Value="0")]
        public E_Option_Sensibilite Option_Sensibilite
        {
            get
            {
                return m_Option_Sensibilite;
            }
            set
            {
                m_Option_Sensibilite = value;
            }
        }

        /// <summary>
        /// This is the only property here with a Min/Max range, 1 to 1000, and no metadata default.
        /// The setter does not check the range, and the attribute places the property in the
        /// Localisation group.
        /// </summary>
        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Département français", Min="1", Max="1000")]
        [global::RentaRo.RentaRo_GroupAttribute("Localisation")]
        public global::RE2020.Extensions.RT_Departement Departement
        {
            get
            {
                return m_Departement;
            }
            set
            {
                m_Departement = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Zone été (littorale ou intérieure)", Value="1")]
        public E_Zone_Ete Zone_Ete_Int_Lit
        {
            get
            {
                return m_Zone_Ete_Int_Lit;
            }
            set
            {
                m_Zone_Ete_Int_Lit = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Altitude", Value="0")]
        public E_Classe_Altitude Altitude
        {
            get
            {
                return m_Altitude;
            }
            set
            {
                m_Altitude = value;
            }
        }

        [global::RentaRo.RentaRo_Property(Title="Ecriture des sorties horaires dans un fichier csv", Value="1")]
        [global::System.Runtime.Serialization.DataMember]
        public RT_Oui_Non Write_Csv { get; set; }

        /// <summary>
        /// Being internal, this property is callable only from code with internal access and is
        /// outside the AutoDual COM interface; without DataMember it is also left out of the data
        /// contract.
        /// </summary>
        internal E_Mode_de_calcul Mode_Calcul_RT
        {
            get
            {
                return m_Mode_Calcul_RT;
            }
            set
            {
                m_Mode_Calcul_RT = value;
            }
        }

        /// <summary>
        /// This property follows the same internal, non-serialized pattern, and nothing in this
        /// class relates it to Option_Sensibilite.
        /// </summary>
        internal E_Type_Etude_Sensibilite Type_Etude_Sensibilite
        {
            get
            {
                return m_Type_Etude_Sensibilite;
            }
            set
            {
                m_Type_Etude_Sensibilite = value;
            }
        }

        /// <summary>
        /// Leaves every setting at its type's zero value, since no field here has an initializer.
        /// </summary>
        public RT_Data_Simu()
            : base()
        {
        }

        ~RT_Data_Simu()
        {
        }
    }
}
