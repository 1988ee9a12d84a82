/*
 * Holds the input data of one lift (travel height, floors and zones served, load, speed, type,
 * balancing and standby power steps) and a typed collection of such lifts. Each value is an
 * auto-property marked for data-contract serialization and tagged with RentaRo metadata. That
 * metadata gives the title, unit, default and bounds as strings, and nothing in this file checks
 * those bounds. The zone index array C is kept out of XML and is carried instead as a string
 * through C_DTO.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using System.ComponentModel;
using System.Runtime.InteropServices;


namespace RT2012.Data_RT2012.Entree.Bat.Data_RT_Ascenseur
{
    using RentaRo;
    using RT2012.Extensions;

    /// <summary>
    /// AutoDual exposes the class to COM through a dual interface. Naming the class itself in
    /// KnownType lets the data-contract serializer accept it where its base type is declared.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RT2012.Entree.Bat.RT_Data_Baie"), DataContract, KnownType(typeof(RT_Data_Ascenseur))]
    public class RT_Data_Ascenseur : RT_Data_Objet_Base
    {
        public RT_Data_Ascenseur()
        {
        }

        ~RT_Data_Ascenseur()
        {
            C = null;
        }

        [RentaRo.RentaRo_Group("Course"),
        DataMember,
        RentaRo_Property(Title="Course de l'ascenseur", Unit="m", Value="0",Min="0", Max="+infini")]
        public Double H { get; set; }

        /// <summary>
        /// The title counts floors above the lowest stop, so a lift serving ground level up to R+4
        /// gives 4.
        /// </summary>
        [DataMember,
        RentaRo_Property(Title="Nombre d'étages desservis (ne pas compter le point bas, ex : si R+4 étages, Netage = 4)", Unit="-", Value="0", Min="1", Max="+infini")]
        public Int32 Netage { get; set; }

        [DataMember,
        XmlIgnore,
        RentaRo_Property(Title="Indexes des zone du batiment desservis par l'ascenseur", Unit="-", Value="", Min="0"),
        RentaRo_Matrix(IsColored=true)]
        public Int32[] C { get; set; }

        /// <summary>
        /// XmlSerializer skips the array C and writes this string under the element name C. Each
        /// read or write builds a new Outils_Data and converts the whole array, so no second copy
        /// is stored. It is hidden from property grids and IntelliSense.
        /// </summary>
        [XmlElement("C"), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public String C_DTO
        {
            get { return new RT2012.Extensions.Outils_Data().ConvertIntArrayToString(C); }
            set { C = new RT2012.Extensions.Outils_Data().ConvertStringToIntArray(value); }
        }


        [RentaRo.RentaRo_Group("Caractéristiques techniques"),
        DataMember,
        RentaRo_Property(Title="Charge utile", Unit="kg", Value="0", Min="75", Max="+infini")]
        public Double Q { get; set; }

        [DataMember,
        RentaRo_Property(Title="Vitesse nominale", Unit="m/s", Value="0", Min="0", Max="2.5")]
        public Double V { get; set; }

        [DataMember,
        RentaRo_Property(Title="Typologie", Unit="-", Value="3")]
        public E_Typologie_Ascenseur TechMac { get; set; }

        [DataMember,
        RentaRo_Property(Title="Equilibrage de l'ascenseur", Unit="-", Value="0.5", Min="-1.2", Max="1")]
        public Double Cp { get; set; }

        [DataMember,
        RentaRo_Property(Title="Le scénario de mise en veille est connue ")]
        public RT_Oui_Non ScVeille { get; set; }


        /// <summary>
        /// The titles define standby as steps. Pti applies once the doors close, falls by dP1 after
        /// T1 s, then falls by dP2 after a further T2 s. For example, Pti 300, dP1 100, T1 60, dP2
        /// 50 and T2 120 give 300 W, then 200 W from 60 s, then 150 W from 180 s.
        /// </summary>
        [DataMember,
        RentaRo_Property(Title="Puissance totale (alimentation auxiliaire et principale) de veille (cabine immobile)  telle que mesurée après la fermeture des portes ", Unit = "W", Min = "0")]
        public Double Pti { get; set; }

        [DataMember,
        RentaRo_Property(Title="Premier décrément de la puissance totale (alimentation auxiliaire et principale) de veille (cabine immobile) ", Unit = "W", Min = "0")]
        public Double dP1 { get; set; }

        [DataMember,
        RentaRo_Property(Title="Durée avant premier décrement de la puissance de veille à partir de la fermeture des portes  ", Unit = "s", Min = "0")]

        public Double T1 { get; set; }

        [DataMember,
        RentaRo_Property(Title="Second décrément de la puissance totale (alimentation auxiliaire et principale) de veille (cabine immobile) ", Unit = "W", Min = "0")]
        public Double dP2 { get; set; }

        [DataMember,
        RentaRo_Property(Title="Durée avant second décrement de la puissance de veille à partir du premier décrément de puissance de veille  ", Unit = "s", Min = "0")]
        public Double T2 { get; set; }
   
    }


    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RT2012.Entree.Bat.RT_Data_Batiment_Collection")]
    public class RT_Data_Ascenseur_Collection: RT_Data_Base_Collection
    {

        public RT_Data_Ascenseur_Collection()
        {
        }

        ~RT_Data_Ascenseur_Collection()
        {
        }

        /// <summary>
        /// Hides the base indexer with a typed one by casting the stored element. An element of
        /// another type at that index throws InvalidCastException.
        /// </summary>
        public new RT_Data_Ascenseur this[int aIndice]
        {
            get { return (RT_Data_Ascenseur)List[aIndice]; }
        }

        public void Add(RT_Data_Ascenseur aAscenseur)
        {
            List.Add(aAscenseur);
        }
    }


}
