/*
 * Holds the inputs of an electric resistance generator: maximum power, number of identical units,
 * allowed service type, and heating and hot-water priority indices. Every property except
 * Id_Fou_Gen reads and writes its own backing field, and no setter checks a value.
 */
using System;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using System.Runtime.InteropServices;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace RT2012.Entree.Gen
{
    //Provient de rt_data_gen_elec

    [ClassInterface(ClassInterfaceType.AutoDual),
    ProgId("RT2012.Entree.Gen.RT_Data_Generateur_Effet_Joule"),
    DataContract, KnownType(typeof(RT_Data_Generateur_Effet_Joule)), XmlRoot("Generateur_Effet_Joule")]
    public class RT_Data_Generateur_Effet_Joule : RT_Data_Generateur, IRT_Data_Generateur_Instantane
    {
        #region "Objets Underlying"
        /// <summary>
        /// Protected so that derived classes can reach the unit count directly, without going
        /// through the Rdim override.
        /// </summary>
        protected int m_Rdim;
        #endregion
        #region "Constructeurs"
        public RT_Data_Generateur_Effet_Joule()
        {
        }
        #endregion
        #region "Valeurs Getter/Setter"

        double m_Pmax;
        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Puissance maximale du générateur électrique", Unit = "kW", Value = "0", Min = "0")]
        public double Pmax
        {
            get { return m_Pmax; }
            set { m_Pmax = value; }
        }

        /// <summary>
        /// Overrides the base count; the setter stores any int, because Min 1 is metadata only.
        /// </summary>
        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            get { return m_Rdim; }
            set { m_Rdim = value; }
        }

        #region "Mode de fonctionnement"
        /// <summary>
        /// The Mode de fonctionnement group attribute sits on this property only, and the two
        /// priority indices follow it in the same region; this is also the only auto-property in
        /// the class.
        /// </summary>
        [RentaRo_Group("Mode de fonctionnement"), DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Type des services autorisés pour un générateur effet joule", Value = "1")]
        public E_Id_FouGen_Mode10 Id_Fou_Gen { get; set; }

        int m_Idpriorite_Ch;
        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Indice de priorité en chauffage", Unit = "-", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            get { return m_Idpriorite_Ch; }
            set { m_Idpriorite_Ch = value; }
        }

        int m_Idpriorite_Ecs;
        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            get { return m_Idpriorite_Ecs; }
            set { m_Idpriorite_Ecs = value; }
        }
        #endregion
        #endregion
    }
}
