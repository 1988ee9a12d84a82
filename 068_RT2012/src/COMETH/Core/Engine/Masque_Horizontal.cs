// Brought from 046_RE2020 (Core/Engine/Masque_Horizontal.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using RT2012.Extensions.PlugOut;
using RT2012.Extensions.Boucle_Solaire;
using RT2012.Extensions.EspaceTampon;

namespace COMETH;

/// <summary>
/// Collection des Masques définis au niveau du bâti
/// </summary>
public class COMETH_Masque_Collection : COMETH_Collection_Base<IMoteur_Masque>, IMoteur_Masque_Collection
{
    /// <summary>
    /// Mask ids stored in insertion order. The position of an id in this list is what Get_indice
    /// returns.
    /// </summary>
    private List<int> m_Mat_Mask_Data;

    /// <summary>
    /// The setter replaces the whole list. A null value would make Get_indice and both
    /// Add_Mat_Masque overloads throw.
    /// </summary>
    public List<int> Mat_Mask_Data
    {
        get { return m_Mat_Mask_Data; }
        set { m_Mat_Mask_Data = value; }
    }

    /// <summary>
    /// Renvoie l'indice de l'objet V_Val.Ndice dans le tableau des indices
    /// </summary>
    /// <param name="aIndex"></param>
    /// <returns></returns>
    public int Get_indice(int aIndex)
    {
        // Linear scan that returns the first position whose value equals aIndex. With data [4, 7,
        // 7], Get_indice(7) gives 1 (duplicates resolve to the earliest) and Get_indice(5) gives
        // -1.
        for (int i = 0; i < m_Mat_Mask_Data.Count; i++)
        {
            if (m_Mat_Mask_Data[i] == aIndex)
            {
                return i;
            }
        }

        return -1;
    }

    // Constructeur
    public COMETH_Masque_Collection()
    {
        // Starts with an empty list so the add and lookup methods work before any setter call.
        Mat_Mask_Data = new List<int>();
    }

    /// <summary>
    /// Ajout d'un tableau d'objet
    /// </summary>
    /// <param name="aMat"></param>
    public void Add_Mat_Masque(int[] aMat)
    {
        // Appends each element in array order without removing duplicates, so existing positions
        // stay unchanged. A null array throws.
        for (int i = 0; i < aMat.Length; i++)
        {
            m_Mat_Mask_Data.Add(aMat[i]);
        }
    }

    /// <summary>
    /// Ajout d'un tableau d'objet
    /// </summary>
    /// <param name="aMat"></param>
    public void Add_Mat_Masque(List<int> aMat)
    {
        // AddRange keeps the order of aMat. A null list throws ArgumentNullException.
        m_Mat_Mask_Data.AddRange(aMat);
    }
}

/// <summary>
/// Masque_Horizontal
/// </summary>
public partial class COMETH_Masque_Horizontal
{
    #region Propriétées

    private double m_Dhm;

    /// <summary>
    /// Distance horizontale en m entre le bas de la baie et l’édicule
    /// </summary>
    public double Dhm
    {
        get { return m_Dhm; }
        set { m_Dhm = value; }
    }

    private double m_Dhp;

    /// <summary>
    ///Distance horizontale en m entre la partie basse du masque et le bas de la baie
    /// </summary>
    public double Dhp
    {
        get { return m_Dhp; }
        set { m_Dhp = value; }
    }

    private int m_Id_Mas;

    public int Id_Mas
    {
        get { return m_Id_Mas; }
        set { m_Id_Mas = value; }
    }

    /// <summary>
    /// Protected rather than private, so derived classes can read the mask height directly.
    /// </summary>
    protected double m_hp_b;

    /// <summary>
    ///Hauteur du masque en m
    /// </summary>
    public double hp_b
    {
        get { return m_hp_b; }
        set { m_hp_b = value; }
    }

    #endregion
}

/// <summary>
/// Masque_Horizontal
/// </summary>
public partial class COMETH_Masque_Horizontal : COMETH_Objet, IMoteur_Masque
{
    //----------------------------------------------------------------------------------------------------
    // Constructeur
    //----------------------------------------------------------------------------------------------------
    public COMETH_Masque_Horizontal(NORBEMEX_Masque_Horizontal MH)
    {
        // All four inputs are copied once here. Later changes to MH are not seen unless Copy is
        // called again.
        Copy(MH);
    }

    #region Sorties

    /// <summary>
    /// 1.0 is the value left when no branch of a calculation lowers it. Both factors are public
    /// fields as well as properties.
    /// </summary>
    public double m_FfDir = 1.0;

    public double FfDir
    {
        get { return m_FfDir; }
        set { m_FfDir = value; }
    }

    public double m_FfDiff = 1.0;

    public double FfDiff
    {
        get { return m_FfDiff; }
        set { m_FfDiff = value; }
    }

    #endregion

    //----------------------------------------------------------------------------------------------------
    // COMETH_IN_Masque_Horizontal.Copy
    //----------------------------------------------------------------------------------------------------
    public void Copy(NORBEMEX_Masque_Horizontal aMH)
    {
        m_Dhm = aMH.Dhm;
        m_Dhp = aMH.Dhp;
        // The mask id comes from aMH.Index, not from a property named Id.
        m_Id_Mas = aMH.Index;
        m_hp_b = aMH.hp_b;
    }

    //----------------------------------------------------------------------------------------------------
    // COMETH_Cth_Masque_Horizontal.Calcul_FfAff_Mask
    //----------------------------------------------------------------------------------------------------
    public void calcul_coefficient_affaiblissement_solaire(IMoteur_Paroi_Opaque aParoi_Opaque)
    {
        // Only FfDir is reset here. FfDiff keeps whatever the last calculation left.
        this.m_FfDir = 1.0;
    }

    /// <summary>
    /// Explicit implementation, so it runs only when called through an IMoteur_Masque reference.
    /// Both factors are first reset to 1.
    /// </summary>
    void IMoteur_Masque.calcul_coefficient_affaiblissement_solaire(IMoteur_Baie aBaie)
    {
        double val_intermediaire = 0;
        double alpha_mask = 0;
        this.m_FfDiff = 1.0;
        this.m_FfDir = 1.0;
        // The branch runs only when the Beta of the bay's orientation, converted to radians,
        // equals PI/2 exactly. Any other Beta leaves both factors at 1.
        if (EnvironnementProcheDuProjet.Beta[aBaie.Id_Ori] * Math.PI / 180.0 == Math.PI / 2.0)
        {
            // Angle difference between Climat.As.Valeur and the orientation's Alpha, both taken as
            // degrees and converted to radians.
            double Ac = (Climat.As.Valeur - EnvironnementProcheDuProjet.Alpha[aBaie.Id_Ori]) * Math.PI / 180.0;
            // Requires the cosine to be at least 0.00005, which keeps Ac within about 90 degrees
            // either way and avoids dividing by a near-zero cosine in the next step.
            if ((Math.Cos(Ac) >= 0.00005) && (this.m_Dhm > 0.0))
            {
                // Projected distance Dhm·tan(Hs)/cos(Ac), floored at 0. For Dhm = 2, Hs = 45° and
                // Ac = 0, this gives 2.
                val_intermediaire = (Math.Max(0, this.m_Dhm * Math.Tan(Climat.Hs.Valeur * Math.PI / 180.0) / Math.Cos(Ac)));
                // Clamped to [0, 1]. With the distance 2, Dhp = 1 and hp_b = 2, FfDir = 1 − (2 −
                // 1)/2 = 0.5. A zero height skips this step and leaves FfDir at 1.
                if (this.m_hp_b > 0.0)
                    this.m_FfDir = Math.Min(Math.Max(0, 1 - ((val_intermediaire - this.m_Dhp) / this.m_hp_b)), 1);
            }

            if (this.m_Dhm > 0.0)
            {
                // Angle to the mid-height of the mask, in degrees. With Dhp = 1, hp_b = 2 and Dhm
                // = 2, atan(1) gives 45°, so FfDiff = 0.5.
                alpha_mask = 180.0 / Math.PI * Math.Atan((this.m_Dhp + (this.m_hp_b / 2.0)) / this.m_Dhm);
                this.m_FfDiff = alpha_mask / 90.0;
            }
        }
    }

    /// <summary>
    /// As with the other non-bay overloads, only FfDir is reset and FfDiff is left untouched.
    /// </summary>
    public void calcul_coefficient_affaiblissement_solaire(IMoteur_Boucle_Solaire aBoucleSolaire)
    {
        this.m_FfDir = 1.0;
    }

    public void calcul_coefficient_affaiblissement_solaire(IMoteur_Lineaire aLineaire)
    {
        this.m_FfDir = 1.0;
    }

    public void calcul_coefficient_affaiblissement_solaire(IMoteur_Capteur_PV aCapteur_PV)
    {
        this.m_FfDir = 1.0;
    }

    public void calcul_coefficient_affaiblissement_solaire(IMoteur_Paroi_Ext_Espace_Tampon aParoi_Ext_Espace_Tampon)
    {
        double val_intermediaire = 0;
        double alpha_mask = 0;
        this.m_FfDiff = 1.0;
        this.m_FfDir = 1.0;
        // Same vertical-orientation test as the bay overload, using this wall's orientation id.
        if (EnvironnementProcheDuProjet.Beta[aParoi_Ext_Espace_Tampon.Id_Ori] * Math.PI / 180.0 == Math.PI / 2.0)
        {
            double Ac = (Climat.As.Valeur - EnvironnementProcheDuProjet.Alpha[aParoi_Ext_Espace_Tampon.Id_Ori]) *
                        Math.PI /
                        180.0;
            if ((Math.Cos(Ac) >= 0.00005) && (this.m_Dhm > 0.0))
            {
                val_intermediaire = (Math.Max(0, this.m_Dhm * Math.Tan(Climat.Hs.Valeur * Math.PI / 180.0) /
                                                 Math.Cos(Ac))); // distance en plan
                if (this.m_hp_b > 0.0)
                    this.m_FfDir = Math.Min(Math.Max(0, 1 - ((val_intermediaire - this.m_Dhp) / this.m_hp_b)), 1);
            }

            if (this.m_Dhm > 0.0)
            {
                val_intermediaire = (Math.Max(0, this.m_Dhm * Math.Tan(Climat.Hs.Valeur * Math.PI / 180.0) /
                                                 Math.Cos(Ac))); // distance en plan
                // FfDiff uses only Dhp, hp_b and Dhm, so it does not depend on the Climat angles.
                alpha_mask = 180.0 / Math.PI * Math.Atan((this.m_Dhp + (this.m_hp_b / 2.0)) / this.m_Dhm);
                this.m_FfDiff = alpha_mask / 90.0;
            }
        }
    }
}
