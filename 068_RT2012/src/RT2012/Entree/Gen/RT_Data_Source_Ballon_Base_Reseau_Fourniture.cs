/*
 * Adapts a supply network, set up as a district heating network, into a tank heat source whose
 * properties forward to a network generator object in the inherited m_generateur field. The
 * constructor creates the generator and then fixes its network kind. A private M_Generateur cast
 * serves every property, so this class gives outside code no direct handle on the generator. The
 * editable inputs carry [DataMember] and are virtual or overridden. B_ss, D_ss and Theta_prs are
 * internal, read-only views of generator values and sit outside the data contract.
 */
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.ComponentModel.Composition;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Entree.Gen
{
    /// <summary>
    /// Reseau_Fourniture
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Gen.RT_Data_Source_Ballon_Base_Reseau_Fourniture")]
    [DataContract]
    [KnownType(typeof(RT_Data_Source_Ballon_Base_Reseau_Fourniture))]
    [XmlRoot(ElementName = "Source_Ballon_Base_Reseau_Fourniture")]
    [Export(typeof(IRT_Data_Source_Ballon_Base))]
    public class RT_Data_Source_Ballon_Base_Reseau_Fourniture : RT_Data_Source_Ballon_Base
    {
        #region Constructeur

        /// <summary>
        /// Constructeurs par defaut
        /// </summary>
        public RT_Data_Source_Ballon_Base_Reseau_Fourniture()
            : base()
        {
            // Creates the generator first; the next line reads it through M_Generateur, which
            // would be null and throw if the two lines were swapped.
            m_generateur = new RT_Data_Generateur_Reseau_Fourniture();
            // The network kind is set once here and has no property in this class, so every
            // instance starts as a heating network and its members cannot change that.
            M_Generateur.Reseau = E_Reseau_Urbain.reseau_de_chaleur;
        }

        #endregion

        #region Accesseur

        /// <summary>
        /// Réseau de fourniture
        /// </summary>
        private RT_Data_Generateur_Reseau_Fourniture M_Generateur
        {
            get
            {
                return m_generateur as RT_Data_Generateur_Reseau_Fourniture;
            }
        }

        #endregion

        #region Propriétés

        /// <summary>
        /// Mode Fonction du reseau
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Fonction du réseau de fourniture", Value = "0")]
        public virtual E_Id_FouGen_Mod3 Id_Fou_Gen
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
        /// Idpriorite_Ch
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public virtual int Idpriorite_Ch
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
        public virtual int Idpriorite_Ecs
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

        /// <summary>
        /// Rdim
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            get
            {
                // Forwarded to the generator, so one network source can stand for several
                // identical units.
                return M_Generateur.Rdim;
            }
            set
            {
                M_Generateur.Rdim = value;
            }
        }

        /// <summary>
        /// Puissance d'échange des sous-stations dans les conditions nominales
        /// </summary>
        [RentaRo_GroupAttribute("Caractéristiques")]
        [DataMember]
        [RentaRo_Property(Title = "Puissance d'échange de la sous-station dans les conditions nominales", Unit = "kW", Value = "0", Min = "0")]
        public virtual double P_Ess
        {
            // Nominal exchange power of the substation in kW, stored unchecked.
            get
            {
                return M_Generateur.P_Ess;
            }
            set
            {
                M_Generateur.P_Ess = value;
            }
        }

        /// <summary>
        /// Type de réseau de chaleur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type du réseau de chaleur", Value = "0")]
        public virtual E_Reseau_Chaleur Reseau_Chaleur
        {
            get
            {
                return M_Generateur.Reseau_Chaleur;
            }
            set
            {
                M_Generateur.Reseau_Chaleur = value;
            }
        }

        /// <summary>
        /// Type d'isolation du réseau de chaleur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type d'isolation du réseau de chaleur", Value = "1")]
        public virtual E_Isolation_Reseau_Urbain Isolation_Du_Reseau
        {
            get
            {
                return M_Generateur.Isolation_Du_Reseau;
            }
            set
            {
                M_Generateur.Isolation_Du_Reseau = value;
            }
        }

        /// <summary>
        /// B_ss
        /// </summary>
        internal double B_ss
        {
            // No setter and no [DataMember]: the value comes from the generator and is not
            // serialized from this class. Being internal, it can be read only within this
            // assembly, as can D_ss and Theta_prs below.
            get
            {
                return M_Generateur.B_ss;
            }
        }
        /// <summary>
        /// D_ss
        /// </summary>
        internal double D_ss
        {
            get
            {
                return M_Generateur.D_ss;
            }
        }

        /// <summary>
        /// Theta_prs
        /// </summary>
        internal double Theta_prs
        {
            get
            {
                return M_Generateur.Theta_prs;
            }
        }
        #endregion
    }
}
