// Brought from 046_RE2020 (Core/COMETH_Data_Input_Base.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
    /// classe de base pour tous les objets de la classe COMETH_Data_Input
    /// </summary>
    public class COMETH_Data_Input_Base : IObjetBase
    {

        /// <summary>
        /// Index reads and writes m_Id. Nothing here assigns a value, so Index starts at 0 and Name
        /// at null until set.
        /// </summary>
        protected int m_Id;
        
        protected string m_Name;
        /// <summary>
        /// get/put le nom
        /// </summary>
        public string Name
        {
            get { return m_Name; }
            set { m_Name = value; }
        }



        /// <summary>
        /// get/put l'index
        /// </summary>
        public int Index
        {
            get { return m_Id; }
            set { m_Id = value; }
        }

       

        /// <summary>
        /// constructeur surchargé
        /// </summary>
        public COMETH_Data_Input_Base()
        {
            
        }
    }
}
