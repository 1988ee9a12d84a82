/*
 * A decentralised tank: it adds to the base tank a generator-function identifier and a collection
 * of appoint sources, which the constructor creates empty. It also opts into DataContract and XML
 * root naming on top of the inherited tank properties.
 */
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Xml.Serialization;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Collections_PlugOut;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Production_Stockage;
using RT2012.Extensions.PlugOut;

namespace RT2012.Entree.Gen
{
    /// <summary>
    /// XmlRoot sets the element name "Ballon_Decentralise" when this object is the XML root. With
    /// DataContract, DataContractSerializer serialises only DataMember members, so the appoint
    /// collection is left out.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RT2012.Entree.Gen.RT_Data_Ballon_Decentralise"), XmlRoot("Ballon_Decentralise"), KnownType(typeof(RT_Data_Ballon_Decentralise)), DataContract]
    public class RT_Data_Ballon_Decentralise : RT_Data_Ballon_Base, IRT_Data_Ballon_Decentralise
    {
        /// <summary>
        /// Protected, so subclasses can write the field directly as well as override the virtual
        /// property.
        /// </summary>
        protected RT_Types_Fonctionnements_Generateur m_Id_Fou_Gen;

        private Data_Source_Ballon_Appoint_Collection m_Appoint_Generateur_Collection;


        /// <summary>
        /// Identifiant du fonctionnement du générateur pour les ballons d'ECS décentralisés
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Fonction du générateur", Value = "1")]
        public virtual RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return m_Id_Fou_Gen; }
            set { m_Id_Fou_Gen = value; }
        }

        /// <summary>
        /// The property and the field have different names. The constructor sets the field to an
        /// empty collection, so it is non-null unless a caller assigns null.
        /// </summary>
        public Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection
        {
            get { return m_Appoint_Generateur_Collection; }
            set { m_Appoint_Generateur_Collection = value; }
        }


        public RT_Data_Ballon_Decentralise()
        {
            m_Appoint_Generateur_Collection = new Data_Source_Ballon_Appoint_Collection();
        }

        ~RT_Data_Ballon_Decentralise()
        {
            m_Appoint_Generateur_Collection = null;
        }
    }
}
