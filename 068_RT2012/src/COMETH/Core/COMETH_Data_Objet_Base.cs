// Brought from 046_RE2020 (Core/COMETH_Data_Objet_Base.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;

namespace COMETH
{
    /// <summary>
    /// classe de base pour tous les objets du moteur
    /// </summary>
    public class COMETH_Data_Objet_Base : COMETH_Objet, IObjetBase
    {
        /// <summary>
        /// attribut privé pour l'index de l'objet
        /// </summary>
        protected int m_Id;
        /// <summary>
        /// attribut privé pour le nom de l'objet
        /// </summary>
        protected string m_Name;

        /// <summary>
        /// constructeur
        /// </summary>
        public COMETH_Data_Objet_Base()
            : base()
        {

        }

        /// <summary>
        /// get/put du nom
        /// </summary>
        public string Name
        {
            // Same storage rule as the input base: Name backs onto m_Name, which is null until
            // assigned.
            get { return m_Name; }
            set { m_Name = value; }
        }

        /// <summary>
        /// get/put de l'index
        /// </summary>
        public int Index
        {
            // Index is m_Id itself; there is no separate identifier, and it is 0 until set.
            get { return m_Id; }
            set { m_Id= value; }
        }
    }
}
