/*
 * Wraps a Joule-effect generator as a tank heat source. The constructor installs the generator in
 * the inherited m_generateur field, and each of the five data properties forwards through the
 * public M_Generateur cast, so this class keeps no state of its own.
 */
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.ComponentModel.Composition;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Entree.Gen
{
    /// <summary>
    /// effet_joule
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Gen.RT_Data_Source_Ballon_Base_Effet_Joule")]
    [DataContract]
    [KnownType(typeof(RT_Data_Source_Ballon_Base_Effet_Joule))]
    [XmlRoot(ElementName = "Source_Ballon_Base_Effet_Joule")]
    [Export(typeof(IRT_Data_Source_Ballon_Base))]
    public class RT_Data_Source_Ballon_Base_Effet_Joule : RT_Data_Source_Ballon_Base
    {
        #region Constructeur

        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public RT_Data_Source_Ballon_Base_Effet_Joule()
            : base()
        {
            // Must run before any property is used; otherwise the cast in M_Generateur returns
            // null and every forwarder throws.
            m_generateur = new RT_Data_Generateur_Effet_Joule();
        }

        #endregion
        /// <summary>
        /// Générateur de chauffage et/ou de 
        /// </summary>
        public RT_Data_Generateur_Effet_Joule M_Generateur
        {
            get
            {
                // The as cast gives null rather than an InvalidCastException if the field holds
                // another generator type.
                return m_generateur as RT_Data_Generateur_Effet_Joule;
            }
        }
        /// <summary>
        /// Id_Prod
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Fonction du générateur", Value = "1")]
        public E_Id_FouGen_Mode10 Id_Fou_Gen
        {
            get
            {
                return M_Generateur.Id_Fou_Gen;
            }
            set
            {
                M_Generateur.Id_Fou_Gen = value;
            }
        }

        /// <summary>
        /// Pmax
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance maximale du générateur électrique", Unit = "kW", Value = "0", Min = "0")]
        public double Pmax
        {
            // Maximum electrical power in kW; the 0 lower bound in the attribute is not enforced
            // here.
            get
            {
                return M_Generateur.Pmax;
            }
            set
            {
                M_Generateur.Pmax = value;
            }
        }

        /// <summary>
        /// Rdim
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Unit = "-", Value = "1", Min = "1")]
        public override int Rdim
        {
            get
            {
                // Forwarded as in the combustion source, so several identical heaters can be
                // declared; the solar loop instead pins this to 1.
                return M_Generateur.Rdim;
            }
            set
            {
                M_Generateur.Rdim = value;
            }
        }

        /// <summary>
        /// Idpriorite_Ch
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Unit = "-", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            get
            {
                return M_Generateur.Idpriorite_Ch;
            }
            set
            {
                M_Generateur.Idpriorite_Ch = value;
            }
        }

        /// <summary>
        /// Idpriorite_Ecs
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            get
            {
                return M_Generateur.Idpriorite_Ecs;
            }
            set
            {
                M_Generateur.Idpriorite_Ecs = value;
            }
        }
    }
}
