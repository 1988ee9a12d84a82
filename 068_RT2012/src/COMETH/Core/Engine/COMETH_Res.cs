// Brought from 046_RE2020 (Core/Engine/COMETH_Res.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using COMETH.Moteur.Bat.Baie;
using COMETH.Moteur.Bat.Enveloppe;

namespace COMETH
{
  public class COMETH_Res : COMETH_Objet, COMETH_IResistance
  {
    #region Champs de la classe

    private double m_Res;
    private double m_Hes;
    public COMETH_Baie_Collection m_Baie_Collection;
    #endregion Champs de la classe

    #region Constructeurs
    public COMETH_Res()
      :base()
    {
      m_Baie_Collection = new COMETH_Baie_Collection();
      // Until the first OnNewHour event, both m_Hes and m_Res are 0, so Calculer_H and Calculer_R
      // return 0.
      Cadenceur.OnNewHour += COMETH_Res_init_pas_en_cours;
    }

    #endregion Constructeurs

    #region Accesseurs
    public COMETH_Baie_Collection Baie_Collection
    { 
      get { return m_Baie_Collection; }
      set { m_Baie_Collection = value; }
    }

    #endregion Accesseurs

    #region Impléméntation de COMETH_IResistance
    public double R
    {
      get { return m_Res; }
    }

    /// <summary>
    /// Reads the Baie_Collection property, so a collection replaced through the setter is used from
    /// the next hour. A coefficient of 0 makes m_Res positive infinity.
    /// </summary>
    private void COMETH_Res_init_pas_en_cours(object sender, EventArgs e)
    {
      m_Hes = Baie_Collection.Coef_Trans_Ther();
      m_Res = 1.0 / m_Hes;
    }

    public double Calculer_H(I_COMETH_Enveloppe aEnveloppe)
    {
      return m_Hes;
    }

    /// <summary>
    /// Returns the hourly cached value and ignores the envelope.
    /// </summary>
    public double Calculer_R(I_COMETH_Enveloppe aEnveloppe)
    {
      return m_Res;
    }

    #endregion Impléméntation de COMETH_IResistance
  }
}
