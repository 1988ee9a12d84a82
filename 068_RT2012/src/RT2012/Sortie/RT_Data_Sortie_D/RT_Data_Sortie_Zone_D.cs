/*
 * Holds one zone's output results: surfaces, annual and monthly energy figures (the BA totals and
 * the Puits Hydrauliques contribution), and the per-group results, laid out for XML serialization
 * and exposed to COM. The constructor creates empty monthly collections and an empty group list,
 * so a new object returns non-null collections until a setter replaces them, with null if the
 * caller passes null. The group list holds RT_Data_Sortie_Groupe_D objects, and each is serialized
 * inside this zone's element.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

using System.Xml.Serialization;



namespace RT2012.Sortie.RT_Data_Sortie_D
{
    /// <summary>
    /// AutoDual makes the public members visible to COM clients through a generated dual interface,
    /// and the ProgId string lets those clients create the class by name.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Sorties.RT_Data_Sortie_D.RT_Data_Sortie_Zone_D")]
    public class RT_Data_Sortie_Zone_D : RT_Data_Sortie_Base
    {
        /// <summary>
        /// Backing store for Data_Sortie_Groupe_D_Collection, whose getter and setter read and
        /// replace this field directly.
        /// </summary>
        private List<RT_Data_Sortie_Groupe_D> m_Data_Sortie_Groupe_D_Collection;
        public RT_Data_Sortie_Zone_D()
        {
            m_Data_Sortie_Groupe_D_Collection = new List<RT_Data_Sortie_Groupe_D>();
          


            // Created up front so that code reading these monthly properties on a new object gets
            // an empty collection instead of null.
            O_Cef_BA_mois = new RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection();
            O_Cep_BA_mois = new RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection();

            O_Cef_PH_mois = new RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection();
            O_Cep_PH_mois = new RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection();
        }

        /// <summary>
        /// The finalizer runs only once the object is no longer reachable, and it clears the group
        /// list and the two BA monthly collections.
        /// </summary>
        ~RT_Data_Sortie_Zone_D()
        {
            m_Data_Sortie_Groupe_D_Collection = null;
                       

            O_Cef_BA_mois = null;
            O_Cep_BA_mois = null;

        }

        /// <summary>
        /// Type brut O_Shon_RT : Surface                
        /// </summary>
        public double O_Shon_RT { get; set; }

        /// <summary>
        /// Type brut O_SHAB : Surface        
        /// </summary>
        public double O_SHAB { get; set; }

        /// <summary>
        /// Type brute : Surface
        /// </summary>
        public double O_SURT {get; set;}

        /// <summary>
        /// Type brut O_Cep_BA_annuel : Energie(kWh)        
        /// </summary>
        public double O_Cep_BA_annuel { get; set; }

        /// <summary>
        /// Type brut O_Cef_BA_annuel : Energie(kWh)        
        /// </summary>
        public double O_Cef_BA_annuel { get; set; }



        #region associés au mensuel avec prise en compte de la contribution benef des Puits Hydrauliques

        /// <summary>
        /// Each entry is written as a Sortie_Mensuelle element inside a wrapper element named after
        /// the property.
        /// </summary>
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection O_Cep_BA_mois { get; set; }

        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection O_Cef_BA_mois { get; set; }

        #endregion

        #region on affiche aussi la contribution benef des Puits Hydrauliques

        /// <summary>
        /// poiur la totlalité des puits hydrauilques
        /// Type brut O_Cep_PH_annuel : Energie(kWh)        
        /// </summary>
        public double O_Cep_PH_annuel { get; set; }

        /// <summary>
        /// poiur la totlalité des puits hydrauilques
        /// Type brut O_Cef_PH_annuel : Energie(kWh)        
        /// </summary>
        public double O_Cef_PH_annuel { get; set; }

        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection O_Cep_PH_mois { get; set; }

        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection O_Cef_PH_mois { get; set; }



        #endregion




        /// <summary>
        /// Renames the wrapper element to Sortie_Groupe_D_Collection and writes each group as a
        /// Sortie_Groupe_D element.
        /// </summary>
        [XmlArray("Sortie_Groupe_D_Collection"), XmlArrayItem(ElementName = "Sortie_Groupe_D", Type = typeof(RT_Data_Sortie_Groupe_D))]
        public List<RT_Data_Sortie_Groupe_D> Data_Sortie_Groupe_D_Collection
        {
            get {
                return m_Data_Sortie_Groupe_D_Collection;
            }
            set {
                m_Data_Sortie_Groupe_D_Collection = value;
            }
        }

        
        /// <summary>
        /// Because it is internal, XmlSerializer leaves it out of the XML, which covers only public
        /// members, and COM clients do not see it.
        /// </summary>
        internal RT2012.Typologie.Typologie_Base Typologie { get; set; }





    }
}
