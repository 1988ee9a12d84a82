#region Path et encodage
// RT_Source_Ballon_Appoint_Effet_Joule.cs : Données d'entrée de la fonction Générateur effet joule
#endregion
#region version log
/* RT_Source_Ballon_Appoint_Effet_Joule.cs
 * 02/06/2025
 * */
#endregion

using RE2020.GARTARADecoration;
#region Using directive
using System.Runtime.Serialization;
using System.Xml.Serialization;
#endregion

namespace RE2020
{
    /// <summary>
    /// Récupère les propriétés pour un générateur à effet joule
    /// </summary>
#if ! SILENT
    [DataContract]
    [KnownType(typeof(RT_Data_Source_Ballon_Appoint_Effet_Joule))]
#endif
    [XmlRoot("Source_Ballon_Appoint_Effet_Joule")]
    public class RT_Data_Source_Ballon_Appoint_Effet_Joule : RT_Data_Source_Ballon_Appoint
    {
        #region Ctor
        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public RT_Data_Source_Ballon_Appoint_Effet_Joule()
        {
            m_generateur = new RT_Data_Generateur_Effet_Joule();
        }
        #endregion
       
        #region Properties
        /// <summary>
        /// Pour avoir directement le générateur sous une certaine forme sans le caster à chaque fois
        /// </summary>
        public RT_Data_Generateur_Effet_Joule M_Generateur
        {
            get { return m_generateur as RT_Data_Generateur_Effet_Joule; }
        }

        /// <summary>
        /// Pmax
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance maximale du générateur électrique", Unit="kW", Value = "0", Min = "0")]
        public double Pmax
        {
            get { return M_Generateur.Pmax; }
            set { M_Generateur.Pmax = value; }
        }

        /// <summary>
        /// Rdim
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Unit="-", Value = "1", Min = "1")]
        public override int Rdim
        {
            get { return M_Generateur.Rdim; }
            set { M_Generateur.Rdim = value; }
        }

        /// <summary>
        /// Idpriorite_Ch
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Unit="-", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            get { return M_Generateur.Idpriorite_Ch; }
            set { M_Generateur.Idpriorite_Ch = value; }
        }

        /// <summary>
        /// Idpriorite_Ecs
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            get { return M_Generateur.Idpriorite_Ecs; }
            set { M_Generateur.Idpriorite_Ecs = value; }
        }

        /// <summary>
        /// Id_Fou_Gen
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Fonction du générateur", Value = "1")]
        public E_Id_FouGen_Mode10 Id_Fou_Gen
        {
            get { return M_Generateur.Id_Fou_Gen; }
            set { M_Generateur.Id_Fou_Gen = value; }
        }
        #endregion
    }
}
