// Brought from 046_RE2020 (Core/Engine/COMETH_Masque_Lointain_Azimutal.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using RT2012.Extensions.PlugOut;
using RT2012.Extensions.Boucle_Solaire;
using RT2012.Extensions.EspaceTampon;

namespace COMETH;

/// <summary>
/// Masque_Lointain_Azimutal
/// </summary>
public partial class COMETH_Masque_Lointain_Azimutal
{
    #region Proprietes

    public bool Vegetation { get; set; }

    public int Debut_Vegetation { get; set; }

    public int Fin_Vegetation { get; set; }

    /// <summary>
    /// Az holds sector boundaries in degrees and Gamma the mask height for the sector that starts
    /// at the same index. Az therefore needs at least Gamma.Length + 1 entries for the last sector
    /// to be tested.
    /// </summary>
    public double[] Az { get; set; }

    public double[] Gamma { get; set; }

    public double Hs { get; set; }

    public double Az_rel { get; set; }

    public int Id_Mas { get; set; }

    /// <summary>
    /// FfDir is 1 when the direct beam passes and 0 when the mask blocks it. The calculations here
    /// always reset FfDiff to 1.
    /// </summary>
    public double FfDir { get; set; }

    public double FfDiff { get; set; }
    #endregion
}

/// <summary>
/// Masque_Lointain_Azimutal
/// </summary>
public partial class COMETH_Masque_Lointain_Azimutal : COMETH_Objet, IMoteur_Masque
{
    #region Copy data

    public void Copy(NORBEMEX_Masque_Lointain_Azimutal aMLA)
    {
        Az = aMLA.Az;
        Gamma = aMLA.Gamma;
        Id_Mas = aMLA.Index;
        Vegetation = aMLA.Vegetation;
        Debut_Vegetation = aMLA.Debut_Vegetation;
        Fin_Vegetation = aMLA.Fin_Vegetation;
    }
    #endregion

    /// <summary>
    /// mode de calcul choisi pour ce module lors du constructeur
    /// </summary>
    private mode_calcul_affaiblissement m_mode_calcul_affaiblissement;

    /// <summary>
    /// Both private calculations match this signature, so the constructor can bind one of them once
    /// and later calls skip the vegetation test for plain masks.
    /// </summary>
    private delegate void mode_calcul_affaiblissement(int id_ori);
    //----------------------------------------------------------------------------------------------------
    // Constructeur
    //----------------------------------------------------------------------------------------------------
    public COMETH_Masque_Lointain_Azimutal(NORBEMEX_Masque_Lointain_Azimutal aMLA)
    {
        Copy(aMLA);
        // Copy must run first, because the choice of calculation depends on the Vegetation value
        // it copies.
        if (this.Vegetation)
        {
            m_mode_calcul_affaiblissement = calcul_coefficient_affaiblissement_solaire_vegetation;
        }
        else
        {
            m_mode_calcul_affaiblissement = calcul_coefficient_affaiblissement_solaire;
        }
    }

    //----------------------------------------------------------------------------------------------------
    // COMETH_Masque.calcul_coefficient_affaiblissement_solaire
    // Méthodes dépendantes de l'entité traversée (Parois_Opaque, Lineaire, VMC...) donc les entités actuelles de la simulation
    //----------------------------------------------------------------------------------------------------
    public void calcul_coefficient_affaiblissement_solaire(IMoteur_Paroi_Ext_Espace_Tampon aParoi_Ext_Espace_Tampon)
    {
        // Every public overload reduces the traversed entity to its orientation index Id_Ori and
        // forwards it to the bound calculation. The result is left in FfDir and FfDiff, not
        // returned.
        m_mode_calcul_affaiblissement(aParoi_Ext_Espace_Tampon.Id_Ori);
    }

    public void calcul_coefficient_affaiblissement_solaire(IMoteur_Paroi_Opaque aParoi_Opaque)
    {
        m_mode_calcul_affaiblissement(aParoi_Opaque.Id_Ori);
    }

    public void calcul_coefficient_affaiblissement_solaire(IMoteur_Baie aBaie)
    {
        m_mode_calcul_affaiblissement(aBaie.Id_Ori);
    }

    public void calcul_coefficient_affaiblissement_solaire(IMoteur_Lineaire aLineaire)
    {
        m_mode_calcul_affaiblissement(aLineaire.Id_Ori);
    }

    public void calcul_coefficient_affaiblissement_solaire(IMoteur_Capteur_PV aCapteur_PV)
    {
        m_mode_calcul_affaiblissement(aCapteur_PV.Id_Ori);
    }

    public void calcul_coefficient_affaiblissement_solaire(IMoteur_Boucle_Solaire aBoucleSolaire)
    {
        m_mode_calcul_affaiblissement(aBoucleSolaire.Id_Ori);
    }

    //----------------------------------------------------------------------------------------------------
    // calcul_coefficient_affaiblissement_solaire
    //Calclul du coeff d'affaiblissement sans prise en compte des effets saisonniers du végétal
    //----------------------------------------------------------------------------------------------------
    private void calcul_coefficient_affaiblissement_solaire(int aId_Ori)
    {
        double az = 0.0;
        double az_plus = 0;
        this.FfDiff = 1.0;
        this.FfDir = 1.0;
        // The sun azimuth relative to the wall orientation, in radians. For example, As_prim 350
        // and Alpha 10 give 340°, about 5.93 rad.
        double Ac = (Climat.As_prim - EnvironnementProcheDuProjet.Alpha[aId_Ori]) * Math.PI / 180.0;
        this.Hs = Climat.Hs.Valeur;
        // Az_rel keeps the degree value from before the wrap below, so in that example it stays
        // 340.
        this.Az_rel = Ac * 180 / Math.PI;
        // This folds the angle into [-π, π]. In the example, 5.93 − 2π ≈ −0.35 rad, which is −20°.
        if (Ac > Math.PI)
            Ac = Ac - (2 * Math.PI);
        if (Ac < -Math.PI)
            Ac = Ac + (2 * Math.PI);
        // Consecutive Az entries form the sectors (Az[i], Az[i+1]]. The loop stops at the first
        // sector that contains the sun and whose mask is higher than the sun height Hs.
        for (int i = 0; i < this.Az.Length - 1; i++)
        {
            az = this.Az[i] * Math.PI / 180.0;
            az_plus = this.Az[i + 1] * Math.PI / 180.0;
            // Hs is compared with Gamma[i] as stored. When the sun is under the mask, the direct
            // beam is blocked and the remaining sectors are not checked.
            if ((Ac <= az_plus) && (Ac > az) && (Hs < this.Gamma[i]))
            {
                this.FfDir = 0.0;
                return;
            }
        }
    }

    private void calcul_coefficient_affaiblissement_solaire_vegetation(int aId_Ori)
    {
        // Outside the vegetation window both factors stay 1, so the mask has no effect.
        this.FfDiff = 1.0;
        this.FfDir = 1.0;
        // The mask applies during the hours from Debut_Vegetation to Fin_Vegetation inclusive, or
        // always when the climate mode is CalculE_CE1, CalculE_Hiver or CalculE_Ete.
        if (((Cadenceur.T_Simul.Valeur >= this.Debut_Vegetation)
             && (Cadenceur.T_Simul.Valeur <= this.Fin_Vegetation))
            || (Climat.Mode.Valeur == E_Mode_de_calcul.CalculE_CE1)
            || (Climat.Mode.Valeur == E_Mode_de_calcul.CalculE_Hiver)
            || (Climat.Mode.Valeur == E_Mode_de_calcul.CalculE_Ete)
           )
        {
            calcul_coefficient_affaiblissement_solaire(aId_Ori);
        }
    }
}
