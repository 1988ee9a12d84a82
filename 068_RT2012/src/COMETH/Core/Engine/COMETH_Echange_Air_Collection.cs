// Brought from 046_RE2020 (Core/Engine/COMETH_Echange_Air_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH;

/// <summary>
/// Fixed-size array of air streams filled one at a time by writing Current and then calling
/// MoveNext. Melange_Air mixes the first Count entries into flow-weighted means.
/// </summary>
public class COMETH_Echange_Air_Collection
{
    private COMETH_Echange_Air[] m_COMETH_Echange_Air;
    private int m_Count;
    private int m_Capacity;
    private double m_Meq;
    private double m_Teq;
    private double m_Weq;
    private double m_Heq;

    public COMETH_Echange_Air_Collection(int aCapacity)
    {
        m_COMETH_Echange_Air = new COMETH_Echange_Air[aCapacity];
        m_Capacity = aCapacity;
        m_Count = 0;
    }

    public COMETH_Echange_Air[] COMETH_Echange_Air
    {
        get => m_COMETH_Echange_Air;
        set => m_COMETH_Echange_Air = value;
    }

    public int Count
    {
        get => m_Count;
        set => m_Count = value;
    }

    public int Capacity
    {
        get => m_Capacity;
        set => m_Capacity = value;
    }

    public COMETH_Echange_Air this[int i]
    {
        get => m_COMETH_Echange_Air[i];
        set => m_COMETH_Echange_Air[i] = value;
    }

    public double Meq => m_Meq;

    public double Teq => m_Teq;

    public double Weq => m_Weq;

    public double Heq => m_Heq;

    /// <summary>
    /// Resets Count only. The array keeps its old objects until writes through Current replace
    /// them.
    /// </summary>
    public void Clear()
    {
        m_Count = 0;
    }

    /// <summary>
    /// Indexes the slot at Count, which is the next free one. When Count equals the array length,
    /// the array access throws IndexOutOfRangeException.
    /// </summary>
    public COMETH_Echange_Air Current
    {
        get => m_COMETH_Echange_Air[m_Count];
        set => m_COMETH_Echange_Air[m_Count] = value;
    }

    public void MoveNext()
    {
        m_Count += 1;
    }

    /// <summary>
    /// Meq is the summed flow. Teq and Weq are flow-weighted means, and Heq is the flow-weighted
    /// moist-air enthalpy. Example: streams (Q 1, T 20, W 0.008) and (Q 3, T 0, W 0.004) give Meq
    /// 4, Teq 5, Weq 0.005 and Heq (40412.8 + 30000)/4 = 17603.2.
    /// </summary>
    public void Melange_Air()
    {
        m_Meq = 0;
        m_Teq = 0;
        m_Weq = 0;
        m_Heq = 0;

        for (var i = 0; i < m_Count; i++)
        {
            m_Meq += this[i].Qmaj;
            m_Teq += this[i].Qmaj * this[i].Taj;
            m_Weq += this[i].Qmaj * this[i].Wj;
            m_Heq += (((1006 + 1830 * this[i].Wj) * this[i].Taj) + 2500000 * this[i].Wj) * this[i].Qmaj;
        }

        // With no entries the sums stay 0, and skipping the division avoids 0/0.
        if (m_Meq != 0)
        {
            m_Teq /= m_Meq;
            m_Weq /= m_Meq;
            m_Heq /= m_Meq;
        }
    }
}
