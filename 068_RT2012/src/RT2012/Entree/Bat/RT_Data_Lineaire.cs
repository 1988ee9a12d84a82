/*
 * Stores one linear thermal bridge: its length, linear transmission coefficient, two solar
 * factors, two orientation angles, a link to a buffer space and its own collection of masks.
 * Values live in fields behind plain getters and setters, except the two angles, which are snapped
 * to multiples of 5 degrees on both write and read. The constructor creates the mask collection
 * and the finalizer drops that reference.
 */
using System;
using System.Runtime.InteropServices;

using System.Xml.XPath;
using System.Xml.Serialization;
using System.Runtime.Serialization;

using RentaRo;

using RT2012.Extensions;
using RT2012.Extensions.PlugOut;



namespace RT2012.Entree.Bat
{
    [ClassInterface(ClassInterfaceType.AutoDual),
    ProgId("RT2012.Entree.Bat.RT_Data_Lineaire"),
    DataContract, KnownType(typeof(RT_Data_Lineaire)), XmlRoot("Lineaire")]
    public class RT_Data_Lineaire : RT2012.RT_Data_Objet_Base
    {
        #region Variables privées
        private int m_Id_Et;
        private double m_Ll;
        private double m_Sf_cl;
        private double m_Sf_el;
        private double m_Psil;
        /// <summary>
        /// Protected, so derived classes can reach the raw angle; the Alpha getter rounds again, so
        /// a value written here directly still reads back as a multiple of 5.
        /// </summary>
        protected double m_Alpha;
        protected double m_Beta;
        private Data_Masque_Collection m_Masque_Collection;
        private E_Simplifiee_Detaillee m_Is_Detail_Calcul;
        #endregion

        #region Propriétés
        [DataMember, RentaRo_Property(Title = "Type de répartition des ponts thermiques", Value = "0"), RentaRo_Group("Répartition")]
        public E_Simplifiee_Detaillee Is_Detail_Calcul
        {
            get { return this.m_Is_Detail_Calcul; }
            set { this.m_Is_Detail_Calcul = value; }
        }

        [DataMember, RentaRo_Property(Title = "Azimut (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)", Unit = "°", Value = "0", Min = "0", Max = "360")]
        public Double Alpha
        {
            // Divides by 5, rounds to an integer and multiplies back. Math.Round uses banker's
            // rounding here, so 47 gives 45, 12.5 gives 10 (2.5 rounds to 2) and 17.5 gives 20
            // (3.5 rounds to 4). Values outside 0 to 360 are neither wrapped nor clamped.
            get { return (Math.Round(this.m_Alpha / 5) * 5); }
            set { this.m_Alpha = Math.Round(value / 5) * 5; }
        }

        [DataMember, RentaRo_Property(Title = "Inclinaison (0° : horizontale vers le haut ; 90° : verticale, 180° : horizontal vers le bas)", Unit = "°", Value = "0", Min = "0", Max = "180")]
        public Double Beta
        {
                // Same 5-degree snapping for the tilt: 92 reads back as 90 and 93 as 95.
                get { return (Math.Round(this.m_Beta / 5) * 5); }
            set { this.m_Beta = Math.Round(value / 5) * 5; }
        }

        [DataMember, RentaRo_Property(Title = "Longueur du pont thermique", Unit = "m", Value = "0", Min = "0"), RentaRo_Group("Dimension")]
        public Double Ll
        {
            get { return this.m_Ll; }
            set { this.m_Ll = value; ; }
        }

        [DataMember, RentaRo_Property(Title = "Coefficient de transmission thermique thermique", Unit = "W/mK", Value = "0", Min = "0"), RentaRo_Group("Paramètres thermiques")]
        public Double Psil
        {
            get { return this.m_Psil; }
            set { this.m_Psil = value; ; }
        }

        [DataMember, RentaRo_Property(Title = "Facteur solaire du pont thermiquepour le calcul Th-B et Th-C", Value = "0", Min = "0", Max = "1"), RentaRo_Group("Paramètre solaire")]
        public Double Sf_cl
        {
            get { return this.m_Sf_cl; }
            set { this.m_Sf_cl = value; ; }
        }

        [DataMember, RentaRo_Property(Title = "Facteur solaire du pont thermique pour le calcul Th-E", Value = "0", Min = "0", Max = "1")]
        public Double Sf_el
        {
            get { return this.m_Sf_el; }
            set { this.m_Sf_el = value; ; }
        }

        /// <summary>
        /// Has no DataMember, so data-contract serialization omits it; RentaRo_Link records the
        /// path of the buffer-space list that this index refers to.
        /// </summary>
        [RentaRo_Link(Title = "Indice de l'espace tampon", Link = "projet/batiment/espace_tampon"), RentaRo_Group("Espace tampon")]
        public int Id_Et
        {
            get { return this.m_Id_Et; }
            set { this.m_Id_Et = value; }
        }

        public Data_Masque_Collection Masque_Collection { get { return m_Masque_Collection; } set { m_Masque_Collection = value; } }
        #endregion Propriétés

        #region Constructeurs et destructeur

        public RT_Data_Lineaire()
        {
           // Created here so Masque_Collection is never null on a new object; the public setter
           // can still replace it, including with null.
           m_Masque_Collection = new Data_Masque_Collection();
        }

        ~RT_Data_Lineaire()
        {
            m_Masque_Collection = null;
        }

        #endregion
    }
}
