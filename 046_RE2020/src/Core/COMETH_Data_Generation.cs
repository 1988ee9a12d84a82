/*
 * One generation node named "generation" that owns a COMETH_Data_Gestion_Regulation_Generation
 * created in its constructor.
 */
using RE2020.Core.Engine;
using System.Xml.Serialization;

namespace RE2020.Core
{
  class COMETH_Data_Generation :
      COMETH_Data_Input_Base
      , RE2020.Core.Engine.NORBEMEX_Generation
  {
    private COMETH_Data_Gestion_Regulation_Generation m_Gestion_Regulation_Generation;

    public COMETH_Data_Generation() : base()
    {
      m_Gestion_Regulation_Generation = new COMETH_Data_Gestion_Regulation_Generation();
      m_Name = "generation";
    }

    /// <summary>
    /// Kept out of XML output; IGestion_Regulation_Generation returns this same object typed as the
    /// engine interface.
    /// </summary>
    [XmlIgnore]
    public COMETH_Data_Gestion_Regulation_Generation Gestion_Regulation_Generation
    {
      get { return m_Gestion_Regulation_Generation; }
      set { m_Gestion_Regulation_Generation = value; }
    }

    public RE2020.Core.Engine.NORBEMEX_Gestion_Regulation_Generation IGestion_Regulation_Generation
    {
      get { return m_Gestion_Regulation_Generation; }
    }

    /// <summary>
    /// Not initialised in the constructor, so it stays null until assigned.
    /// </summary>
    public NORBEMEX_Data_Distribution_Rafraichissement_Direct Dist_Raf_Direct { get; set; }
  }
}
