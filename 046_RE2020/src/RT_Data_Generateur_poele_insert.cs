using RE2020.GARTARADecoration;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// Classe de génération des données des équipements générateurs selon RT2012.
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Generateur_Poele_Insert))]
    [XmlRoot("Generateur_Poele_Insert")]
    public class RT_Data_Generateur_Poele_Insert : RT_Data_Generateur, IRT_Data_Generateur_Instantane
    {
        #region Definition des variables privees
        /// <summary>
        /// Nombre de générateurs identiques
        /// </summary>
        protected int m_Rdim;
        /// <summary>
        /// Puissance nominale de l'appareil
        /// </summary>
        private double m_Pngen;
        /// <summary>
        /// Rendement moyen de l'appareil
        /// </summary>
        private double m_Eta_H_sys_N;
        /// <summary>
        /// Puissance des auxiliaires - ventilateur
        /// </summary>
        private double m_Pauxvent;
        /// <summary>
        /// Indice de priorité en chauffage
        /// </summary>
        private int m_Idpriorite_Ch;
        #endregion

        #region Constructeurs et destructeurs
        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public RT_Data_Generateur_Poele_Insert()
        {
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Generateur_Poele_Insert()
        {
        }
        #endregion

        #region Definition des variables publiques / protegees
        /// <summary>
        /// Puissance nominale de l'appareil
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance nominale de l'appareil",
         Unit = "kW", Value = "0", Min = "0")]
        public double Pngen
        {
            // Kilowatts, whereas Pauxvent is in watts. The setter stores any value; the Min = 0
            // bound is only declared in the attribute.
            get { return m_Pngen;}
            set { m_Pngen=value;}
        }

        /// <summary>
        /// Nombre de générateurs identiques
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques",
              Value = "1", Min = "1")]
        public override int Rdim
        {
            // Backed by m_Rdim, which is 0 in a new instance. The default and minimum of 1 come
            // from the attribute, not from this setter.
            get { return m_Rdim; }
            set { m_Rdim = value; }
        }

        /// <summary>
        /// Rendement moyen de l'appareil
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement moyen",
         Unit = "%", Value = "0", Min = "0", Max="100")]
        public double Eta_H_sys_N
        {
            // A percentage from 0 to 100, not a fraction: 85 means 85 %, so divide by 100 before
            // applying it to a power.
            get { return m_Eta_H_sys_N;}
            set { m_Eta_H_sys_N=value;}
        }

        /// <summary>
        /// Puissance des auxiliaires - ventilateur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance des auxiliaires (ventilateur)",
         Unit = "W", Value = "0", Min = "0")]
        public double Pauxvent
        {
            // Watts: a 40 W fan beside an 8 kW Pngen is 0.04 kW in the same unit.
            get { return m_Pauxvent;}
            set { m_Pauxvent=value;}
        }

        /// <summary>
        /// Priority index for heating. The field is 0 until set, while the data-entry default and
        /// minimum are 1.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage",
                            Unit = "-", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            get { return m_Idpriorite_Ch; }
            set { m_Idpriorite_Ch = value; }

        }

        /// <summary>
        /// The title spells out the numeric codes shown to the user, so renumbering the enum would
        /// make the two disagree.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de combustible bois principal (0 - Sans objet, 1 - Bois granulés, 2 - Bois bûches, 3 - Bois plaquettes)",
                    Unit = "-", Value = "0")]
        public RT_TypesCombustiblesBois TypeCombustibleBois { get; set; }
        #endregion
    }
}
