// Brought from 046_RE2020 (Core/COMETH_Data_Generation.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Xml.Serialization;

namespace COMETH
{
  public class COMETH_Data_Generation :
      COMETH_Data_Input_Base
      , COMETH.NORBEMEX_Generation
  {
    private COMETH_Data_Gestion_Regulation_Generation m_Gestion_Regulation_Generation;

    /// <summary>
    /// The constructor creates the regulation object at once, so Gestion_Regulation_Generation and
    /// IGestion_Regulation_Generation are non-null until a caller assigns null through the setter.
    /// </summary>
    public COMETH_Data_Generation() : base()
    {
      m_Gestion_Regulation_Generation = new COMETH_Data_Gestion_Regulation_Generation();
      m_Name = "generation";
    }

    [XmlIgnore]
    public COMETH_Data_Gestion_Regulation_Generation Gestion_Regulation_Generation
    {
      get { return m_Gestion_Regulation_Generation; }
      set { m_Gestion_Regulation_Generation = value; }
    }

    /// <summary>
    /// Read-only view of the same field through the NORBEMEX interface, so it always returns
    /// whatever instance the settable property last stored.
    /// </summary>
    public COMETH.NORBEMEX_Gestion_Regulation_Generation IGestion_Regulation_Generation
    {
      get { return m_Gestion_Regulation_Generation; }
    }

    public NORBEMEX_Data_Distribution_Rafraichissement_Direct Dist_Raf_Direct { get; set; }
  }
}
