/*
 * Computes, for each simulation step, the solar radiation and illuminance received by each
 * declared orientation (azimuth Alpha, tilt Beta), then hands it, attenuated by the masks, to
 * windows, linear elements, PV collectors, solar loops, buffer-space walls and opaque walls. The
 * climate comes from a per-thread pool at construction, and Alpha and Beta must be assigned before
 * Init sizes the per-orientation arrays. UpdateValues runs three steps in a fixed order. The solar
 * processor fills the per-orientation arrays and packs them into a flat buffer, Fill_data_Ori
 * reads the buffer back and bins the corrected solar height, and the element distribution reads
 * those arrays. Reset empties the element collections between simulations but keeps the
 * orientation arrays.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using RE2020.Core.Exceptions;

namespace RE2020.Core.Engine;
// COMETH - Environnement Proche du Projet courant 

[SuppressMessage("Style", "IDE1006:Naming Styles",
    Justification =
        "ne pas changer les noms des adresse mémoire pour éviter les erreurs lors de la compilation du fichier data")]
internal class COMETH_Environnement_ProcheDuProjetCourant : IObjetBase, ICadenceurObserver
{
    private COMETH_Paroi_Ext_Espace_Tampon_Collection m_Paroi_Ext_Espace_Tampon_Collection;

    public COMETH_Paroi_Ext_Espace_Tampon_Collection Paroi_Ext_Espace_Tampon_Collection
    {
        get { return m_Paroi_Ext_Espace_Tampon_Collection; }
        set { m_Paroi_Ext_Espace_Tampon_Collection = value; }
    }

    public COMETH_Lineaire_Collection Lineare_Collection
    {
        get { return m_Lineaire_Collection; }
        set { m_Lineaire_Collection = value; }
    }

    public COMETH_Baie_Collection Baie_Collection
    {
        get { return m_Baie_Collection; }
        set { m_Baie_Collection = value; }
    }

    public COMETH_Masque_Collection Masque_Collection
    {
        get { return m_Masque_Collection; }
        set { m_Masque_Collection = value; }
    }

    public COMETH_Capteur_PV_Collection CapteurPV_Collection
    {
        get { return m_CapteurPV_Collection; }
        set { m_CapteurPV_Collection = value; }
    }

    public COMETH_Boucle_Solaire_Collection Boucle_Solaire_Collection
    {
        get { return m_Boucle_Solaire_Collection; }
        set { m_Boucle_Solaire_Collection = value; }
    }

    /// <summary>
    /// Number of orientations, set by alpha_beta_init from Alpha's length; while it is still 0 at
    /// the end of alpha_beta_init, that method throws.
    /// </summary>
    private int m_nb_ori;

    /// <summary>
    /// Incidence angle per orientation: in radians while Processeur_solaire runs, then overwritten
    /// by Fill_data_Ori with degrees rounded to four decimals, so Get_Theta returns degrees after
    /// UpdateValues.
    /// </summary>
    private double[] m_Theta;
    private double[] m_Ray_Diffus_Paroi;
    private double[] m_Ray_Direc_Paroi;
    private double[] m_Ray_Refl_Paroi;
    private double[] m_Eclairement_Diffus;
    private double[] m_Eclairement_Direct;
    private double[] m_Eclairement_Refl;
    /// <summary>
    /// Direct and diffuse illuminance of the current step, set by Traitement_Environnement_Proche
    /// before any orientation is processed.
    /// </summary>
    private double m_Edir;
    private double m_Edif;
    /// <summary>
    /// Corrected solar height per orientation, binned to a multiple of 15 degrees between 0 and 75
    /// by Calcul_Hs_Corrige_Baie.
    /// </summary>
    private double[] m_Hs_Cor_Baie;
    private double[] m_Alpha;
    private double[] m_Beta;

    /// <summary>
    /// Flat buffer of 9 × orientation count doubles: slot 0 holds the solar azimuth and slot 1 the
    /// solar height. Orientation i uses slots 7i+2 to 7i+8: direct, diffuse and reflected
    /// radiation, theta in degrees, then direct, diffuse and reflected illuminance. With 3
    /// orientations the last used slot is 22 of 27.
    /// </summary>
    private double[] m_Data_Proc_Solaire;

    /// <summary>
    /// Climate of the thread that built the instance; every formula here reads the solar height Hs,
    /// the azimuth As, Idn, Idi or dTeciel from it.
    /// </summary>
    internal COMETH_ClimatDuProjetCourant mClimat;

    /// <summary>
    /// Totals accumulated over the elements of each kind by the Calcul_Isr_* methods.
    /// </summary>
    private double m_Etp_Baie;
    private double m_Isr_Baie;
    private double m_Isr_Lineaire;
    private double m_G_Capteur;
    private double m_G_Boucle_Solaire;
    private double m_Isr_Paroi_Espace_Tampon;

    private const double m_Pi_sur_2 = Math.PI / 2.0;

    private const double m_Pi_sur_12 = Math.PI / 12.0;

    private const double m_Pi_sur_180 = Math.PI / 180.0;

    private const double m_180_sur_Pi = 180.0 / Math.PI;

    /// <summary>
    /// Shared signature of the full diffuse/reflected computation and its copy variant; the second
    /// argument is the orientation to copy from and is ignored by the full computation.
    /// </summary>
    private delegate void D_Calcul_Ori_Diffus_Reflechis(int id_ori, int id_ori_copy);

    private COMETH_Baie_Collection m_Baie_Collection;

    private COMETH_Masque_Collection m_Masque_Collection;

    private COMETH_Lineaire_Collection m_Lineaire_Collection;

    private COMETH_Capteur_PV_Collection m_CapteurPV_Collection;

    private COMETH_Boucle_Solaire_Collection m_Boucle_Solaire_Collection;

    [field: SuppressMessage("Style", "IDE1006:Naming Styles",
        Justification =
            "obligé de mettre index en minuscule pour ne pas changer les noms des adresses mémoire dans le fichier Data")]
    public int Index { get; set; }


    [field: SuppressMessage("Style", "IDE1006:Naming Styles",
        Justification =
            "obligé de mettre name en minuscule pour ne pas changer les noms des adresses mémoire dans le fichier Data")]
    public string Name { get; set; }
    //-----------------------Sorties rayonnement

    public double Get_R_Diffus_Paroi(int id_Ori)
    {
        return m_Ray_Diffus_Paroi[id_Ori];
    }

    public double Get_R_Direct_Paroi(int id_Ori)
    {
        return m_Ray_Direc_Paroi[id_Ori];
    }

    public double Get_R_Reflechi_Paroi(int id_Ori)
    {
        return m_Ray_Refl_Paroi[id_Ori];
    }

    /// <summary>
    /// Sky term for a horizontal surface; Calcul_Rayonnements_Paroi_Opaque applies the same 5.5 ×
    /// dTeciel weighted by the cosine of each wall's tilt.
    /// </summary>
    public double Get_R_Foid_voute_celeste
    {
        get { return 5.5 * mClimat.dTeciel; }
    }

    public double Get_Eclairement_Diffus(int id_Ori)
    {
        return m_Eclairement_Diffus[id_Ori];
    }

    public double Get_Eclairement_Direct(int id_Ori)
    {
        return m_Eclairement_Direct[id_Ori];
    }

    public double Get_Eclairement_Reflechi(int id_Ori)
    {
        return m_Eclairement_Refl[id_Ori];
    }

    public double Get_Theta(int id_Ori)
    {
        return m_Theta[id_Ori];
    }

    public double[] Hs_Cor_Baie
    {
        get { return m_Hs_Cor_Baie; }
    }

    //-----------------------Entrées rayonnement

    public double[] Alpha
    {
        // Azimuths in degrees indexed by orientation id; with Beta it must be set before Init, and
        // Beta must be at least as long since both are read with the same index.
        get { return m_Alpha; }
        set { m_Alpha = value; }
    }

    public double[] Beta
    {
        get { return m_Beta; }
        set { m_Beta = value; }
    }

    /// <summary>
    /// Maps each opaque wall engine to the orientation index whose radiation it receives; read by
    /// Calcul_Rayonnements_Paroi_Opaque and emptied by Reset.
    /// </summary>
    public Dictionary<IMoteur_Paroi_Opaque, int> IdOriParoiOpaques { get; private set; }

    /// <summary>
    /// Holds 450 until the first step's Calcul_Isr_Etp_Paroi_Espace_Tampon replaces it with the sum
    /// over buffer-space walls, which is 0 when there are none.
    /// </summary>
    private double m_Etp_Paroi_Espace_Tampon = 450.0;

    // Constructeur
    public COMETH_Environnement_ProcheDuProjetCourant()
    {
        // The climate is looked up by managed thread id, so the instance must be built on the
        // thread whose climate it is meant to use.
        int threadId = System.Threading.Thread.CurrentThread.ManagedThreadId;
        mClimat = COMETH_PoolDeClimat.get_Climat(threadId);

        InitALaConstruction();
    }

    // méthode d'initialisation lors de la construction : appelée uniquement par le constructeur
    private void InitALaConstruction()
    {
        // All collections and the wall map are created here, so Reset and the per-step loops find
        // them non-null unless a setter later replaces one with null.
        Baie_Collection = new();
        Masque_Collection = new();
        Lineare_Collection = new();
        CapteurPV_Collection = new();
        Boucle_Solaire_Collection = new();
        Paroi_Ext_Espace_Tampon_Collection = new();
        IdOriParoiOpaques = new Dictionary<IMoteur_Paroi_Opaque, int>();
    }

    public void Init()
    {
        // Must run after Alpha and Beta are assigned and before the first UpdateValues, since it
        // sizes every per-orientation array and the buffer.
        alpha_beta_init();
    }

    //----------------------------------------------------------------------------------------
    // COMETH_Cth_Processeur_solaire
    //----------------------------------------------------------------------------------------
    public void UpdateValues(int aTsimul, int aDureeSimul)
    {
        // Order matters: Fill_data_Ori reads the buffer written by Processeur_solaire, and the
        // element distribution reads the arrays that Fill_data_Ori refreshes.
        Processeur_solaire(aTsimul, aDureeSimul);
        Fill_data_Ori();
        Rayonnement_Solaire_init_pas_en_cours();
    }

    // appel pour RAZ entre 2 simulation
    internal void Reset()
    {
        // Only the collections and the wall map are emptied; orientation arrays and the climate
        // stay, so a change of orientations also needs new Alpha/Beta values and a new Init.
        IdOriParoiOpaques.Clear();
        Lineare_Collection.Clear();
        Baie_Collection.Clear();
        Boucle_Solaire_Collection.Clear();
        CapteurPV_Collection.Clear();
        Masque_Collection.Clear();
        Paroi_Ext_Espace_Tampon_Collection.Clear();
    }

    public double Etp_Paroi_Espace_Tampon
    {
        get { return m_Etp_Paroi_Espace_Tampon; }
    }

    private void Processeur_solaire(int aTsimul, int aDureeSimul)
    {
        double Val_Aux = 0.0;
        // copy_values[i] is the first earlier orientation with exactly the same tilt, or -1. Such
        // orientations reuse its diffuse and reflected values, which depend only on tilt and
        // climate. Example: Beta {90, 90, 0, 90} gives {-1, 0, -1, 0}.
        int[] copy_values = new int[m_Alpha.Length];   // pour eviter les calculs redondant
        D_Calcul_Ori_Diffus_Reflechis[] calcul_ori = new D_Calcul_Ori_Diffus_Reflechis[m_Alpha.Length];
        // deux méthodes pour les fonctions déléguées : calcul complet ou copie d'une orientation de même pente
        D_Calcul_Ori_Diffus_Reflechis[] fonctions_ori =
        {
            Processeur_Solaire_Diffus_Reflechi,
            Copy_Processeur_Solaire_Diffus_Reflechi
        };

        // Initialise les deux tableaux
        for (int i = 0; i < m_Alpha.Length; i++)
        {
            copy_values[i] = -1;
            calcul_ori[i] = fonctions_ori[0];
            // Only j < i is searched, so the copy source is always computed earlier in the loop
            // below.
            for (int j = 0; j < i; j++)
                if (m_Beta[i] == m_Beta[j])
                {
                    copy_values[i] = j;
                    calcul_ori[i] = fonctions_ori[1];
                    break;
                }
        }

        // On peut libérer le tableau
        fonctions_ori = null;

        // Edir and Edif must be ready before the loop because both illuminance computations read
        // them.
        Traitement_Environnement_Proche();

        m_Data_Proc_Solaire[0] = mClimat.As.Valeur;
        m_Data_Proc_Solaire[1] = mClimat.Hs.Valeur;

        for (int i = 0; i < m_Alpha.Length; i++)
        {
            // The direct part is computed for every orientation because it depends on azimuth as
            // well as tilt; only diffuse and reflected parts may be copied.
            Processeur_Solaire_Direct_Ori(i);
            calcul_ori[i](i, copy_values[i]); //appel du delegue

            // conversion rad en degre
            Val_Aux = (Math.Round(m_180_sur_Pi * (m_Theta[i]), 4));

            m_Data_Proc_Solaire[7 * i + 2] = m_Ray_Direc_Paroi[i];
            m_Data_Proc_Solaire[7 * i + 3] = m_Ray_Diffus_Paroi[i];
            m_Data_Proc_Solaire[7 * i + 4] = m_Ray_Refl_Paroi[i];
            m_Data_Proc_Solaire[7 * i + 5] = Val_Aux;
            m_Data_Proc_Solaire[7 * i + 6] = m_Eclairement_Direct[i];
            m_Data_Proc_Solaire[7 * i + 7] = m_Eclairement_Diffus[i];
            m_Data_Proc_Solaire[7 * i + 8] = m_Eclairement_Refl[i];
        }

        // On peut libérer les tableaux
        calcul_ori = null;
        copy_values = null;
    }

    private void alpha_beta_init()
    {
        int size;
        // Dimension des tableaux
        if ((m_Alpha.Length != 0) && (m_Beta.Length != 0))
        {
            // Arrays are reallocated only when both Alpha and Beta are non-empty; otherwise
            // m_nb_ori keeps its earlier value, and if that is 0 the exception below is thrown.
            int nb = m_Alpha.Length;
            m_Ray_Diffus_Paroi = new double[nb];
            m_Ray_Direc_Paroi = new double[nb];
            m_Ray_Refl_Paroi = new double[nb];
            m_Theta = new double[nb];
            m_Eclairement_Direct = new double[nb];
            m_Eclairement_Diffus = new double[nb];
            m_Eclairement_Refl = new double[nb];
            m_nb_ori = m_Alpha.Length;
            m_Hs_Cor_Baie = new double[m_nb_ori]; // Tableau des {0,15,30,45,60,75}
        }

        if (m_nb_ori == 0)
        {
            throw new SimulationException("Vous n'avez pas défini d'éléments du bâti (paroi opaque ou baie)");
        }

        size = 9 * m_nb_ori;
        m_Data_Proc_Solaire = new double[size];
    }

    private void Processeur_Solaire_Direct_Ori(int id_ori)
    {
        // cos θ = cos Hs · sin β · cos(As − α) + sin Hs · cos β. Capping θ at π/2 keeps cos θ ≥ 0,
        // so a wall facing away from the sun gets 0 direct. Example: a vertical wall (β 90) facing
        // the sun (α = As) at Hs 30 gives θ = 30° and direct = 0.866 × Idn.
        double Lat = m_Beta[id_ori] * m_Pi_sur_180;
        double Hs = mClimat.Hs.Valeur * m_Pi_sur_180;
        m_Theta[id_ori] = Math.Min(m_Pi_sur_2,
                                   Math.Acos((Math.Cos(Hs) * Math.Sin(Lat) *
                                              Math.Cos((mClimat.As.Valeur - m_Alpha[id_ori]) * m_Pi_sur_180)) +
                                             (Math.Sin(Hs) * Math.Cos(Lat)))); // résultat en rad
        double CosTheta = Math.Cos(m_Theta[id_ori]);

        m_Ray_Direc_Paroi[id_ori] = CosTheta * mClimat.Idn;
        m_Eclairement_Direct[id_ori] = CosTheta * m_Edir;
    }

    internal double Calcul_Internal_Ray_Direct(double iBeta, double iAlpha)
    {
        // Same cosine as Processeur_Solaire_Direct_Ori for any tilt and azimuth, but clamped at 0
        // instead of capping the angle, and no field is written.
        double Lat = iBeta * m_Pi_sur_180;
        double Hs = mClimat.Hs.Valeur * m_Pi_sur_180;
        return Math.Max(0,
                        (Math.Cos(Hs) * Math.Sin(Lat) * Math.Cos((mClimat.As.Valeur - iAlpha) * m_Pi_sur_180)) +
                        (Math.Sin(Hs) * Math.Cos(Lat))) * mClimat.Idn;
    }


    private void
        Processeur_Solaire_Diffus_Reflechi(int id_ori,
                                           int id_ori_null) //calcul le diffus reflechis pour une orientation
    {
        // The radiation parts come from the two Calcul_Internal methods; the illuminances apply
        // the same tilt factors to Edir and Edif in place of Idn and Idi.
        double lat = m_Beta[id_ori] * m_Pi_sur_180;
        double cos_Lat = Math.Cos(lat);
        double sin_hs = Math.Sin(mClimat.Hs.Valeur * m_Pi_sur_180);

        m_Ray_Diffus_Paroi[id_ori] = Calcul_Internal_Ray_Diffus(m_Beta[id_ori]);
        m_Ray_Refl_Paroi[id_ori] = Calcul_Internal_Ray_refl(m_Beta[id_ori]);
        m_Eclairement_Diffus[id_ori] = m_Edif * 0.5 * (1 + cos_Lat);
        m_Eclairement_Refl[id_ori] = ((m_Edir * sin_hs) + m_Edif) * 0.2 * 0.5 * (1 - Math.Abs(cos_Lat));
    }

    internal double Calcul_Internal_Ray_Diffus(double iBeta)
    {
        // Tilt factor (1 + cos β)/2: a horizontal surface (β 0) gets all of Idi, and a vertical
        // one (β 90) gets half.
        double lat = iBeta * m_Pi_sur_180;
        return mClimat.Idi * 0.5 * (1 + Math.Cos(lat));
    }

    internal double Calcul_Internal_Ray_refl(double iBeta)
    {
        // (Idn · sin Hs + Idi) × 0.2 × (1 − |cos β|)/2: 0 for a horizontal surface and 0.1 × (Idn
        // · sin Hs + Idi) for a vertical one.
        double lat = iBeta * m_Pi_sur_180;
        double cos_Lat = Math.Cos(lat);
        double sin_hs = Math.Sin(mClimat.Hs.Valeur * m_Pi_sur_180);
        return ((mClimat.Idn * sin_hs) + mClimat.Idi) * 0.2 * 0.5 * (1 - Math.Abs(cos_Lat));
    }

    private void Copy_Processeur_Solaire_Diffus_Reflechi(int id_ori, int id_ori_to_copy) //copie des calculs
    {
        // Relies on id_ori_to_copy having been computed earlier in this step, which the j < i
        // search guarantees.
        m_Ray_Diffus_Paroi[id_ori] = m_Ray_Diffus_Paroi[id_ori_to_copy];
        m_Ray_Refl_Paroi[id_ori] = m_Ray_Refl_Paroi[id_ori_to_copy];
        m_Eclairement_Diffus[id_ori] = m_Eclairement_Diffus[id_ori_to_copy];
        m_Eclairement_Refl[id_ori] = m_Eclairement_Refl[id_ori_to_copy];
    }

    private void Calcul_Hs_Corrige_Baie(int aIdOri)
    {
        // Corrected height = atan(tan Hs / cos(As − α)) in degrees, or 90 when the cosine is
        // exactly 0, then binned to the nearest multiple of 15 up to 75. Example: Hs 30 and As − α
        // = 60 give atan(0.577/0.5) ≈ 49.1, stored as 45. A negative value matches no branch and
        // leaves the previous entry.
        double Hs = mClimat.Hs.Valeur * m_Pi_sur_180;
        double cos_Ac = Math.Cos((mClimat.As.Valeur - m_Alpha[aIdOri]) * m_Pi_sur_180);
        double Val_Aux = 0;

        if (cos_Ac != 0)
        {
            Val_Aux = m_180_sur_Pi * Math.Atan(Math.Tan(Hs) / cos_Ac);
        }
        else
        {
            Val_Aux = 90;
        }

        if ((Val_Aux < 7.5) && (Val_Aux >= 0))
            m_Hs_Cor_Baie[aIdOri] = 0;
        else if (Val_Aux < 22.5 && Val_Aux >= 7.5)
            m_Hs_Cor_Baie[aIdOri] = 15.0;
        else if (Val_Aux < 37.5 && Val_Aux >= 22.5)
            m_Hs_Cor_Baie[aIdOri] = 30.0;
        else if (Val_Aux < 52.5 && Val_Aux >= 37.5)
            m_Hs_Cor_Baie[aIdOri] = 45.0;
        else if (Val_Aux < 67.5 && Val_Aux >= 52.5)
            m_Hs_Cor_Baie[aIdOri] = 60.0;
        else if (Val_Aux >= 67.5)
            m_Hs_Cor_Baie[aIdOri] = 75.0;
    }

    private void Fill_data_Ori()
    {
        // Reads back the slots written by Processeur_solaire, which is why m_Theta ends in
        // degrees; the binning reads the current climate, not the buffer.
        for (int i = 0; i < m_nb_ori; i++)
        {
            m_Ray_Direc_Paroi[i] = m_Data_Proc_Solaire[7 * i + 2];
            m_Ray_Diffus_Paroi[i] = m_Data_Proc_Solaire[7 * i + 3];
            m_Ray_Refl_Paroi[i] = m_Data_Proc_Solaire[7 * i + 4];
            m_Theta[i] = m_Data_Proc_Solaire[7 * i + 5];
            m_Eclairement_Direct[i] = m_Data_Proc_Solaire[7 * i + 6];
            m_Eclairement_Diffus[i] = m_Data_Proc_Solaire[7 * i + 7];
            m_Eclairement_Refl[i] = m_Data_Proc_Solaire[7 * i + 8];
            Calcul_Hs_Corrige_Baie(i);
        }
    }

    private void Traitement_Environnement_Proche()
    {
        // Hs stays in degrees here. Edir is Idn times a sixth-degree polynomial of Hs. Edif is Idi
        // times 124 when Idn < 1, 128 when Idn > 120, and 116 otherwise; for example Idn 50 gives
        // Edif = 116 × Idi.
        double Hs = mClimat.Hs.Valeur;
        m_Edir = mClimat.Idn * ((-1.0375321e-08 * Math.Pow(Hs, 6.0)) +
                                (2.90312257e-06 * Math.Pow(Hs, 5.0)) +
                                (-0.000331804423 * Math.Pow(Hs, 4.0)) +
                                (0.0199283162 * Math.Pow(Hs, 3.0)) +
                                (-0.672171072 * Math.Pow(Hs, 2.0)) +
                                (12.4650445 * Hs) +
                                (2.38954889));
        if (mClimat.Idn < 1.0)
            m_Edif = 124.0 * mClimat.Idi;
        else if (mClimat.Idn > 120)
            m_Edif = 128.0 * mClimat.Idi;
        else
            m_Edif = 116.0 * mClimat.Idi;
    }

    //-----------------------------------------------------------------------
    public void Rayonnement_Solaire_init_pas_en_cours()
    {
        //appel des méthodes de calcul

        // Calcul la part de l'ISR dans le flux transmis direct et diffus pour chaque ouvrant
        Calcul_Isr_Etp_BAIE();

        // Calcul la part de l'ISR dans le flux transmis direct pour chaque linéaire
        Calcul_Isr_Lineaire();

        // Calcul la part de l'ISR dans le flux transmis direct et diffus pour chaque capteur PV
        Calcul_Isr_CapteurPV();

        // Calcul la part de l'ISR dans le flux transmis direct et diffus pour chaque boucle_solaire
        Calcul_Isr_Boucle_Solaire();

        // Calcul la part de l'ISR et Etp pour l'ensemble des parois espace tampon
        Calcul_Isr_Etp_Paroi_Espace_Tampon();

        // Distribution des rayonnement aux parois opaques
        Calcul_Rayonnements_Paroi_Opaque();
    }

    /// <summary>
    /// Distribution de ray direct, diffus et flux de réflexion aux éléments cumulés si différents
    /// du rayonnement des orientations transmis lors du passage au processeur solaire
    /// Supporté : parois opaques
    /// </summary>
    private void Calcul_Rayonnements_Paroi_Opaque()
    {
        // Opaque walls get the unmasked orientation values, and only the sky term differs per
        // wall. Qer = 5.5 × dTeciel × max(0, cos β): a horizontal roof gets the full value, a
        // vertical wall about 0, and a downward-facing surface 0.
        foreach (IMoteur_Paroi_Opaque key in IdOriParoiOpaques.Keys)
        {
            // set data in mteur_instance
            int IndexData = IdOriParoiOpaques[key];
            key.Drp = Get_R_Direct_Paroi(IndexData);
            key.Dfp = Get_R_Diffus_Paroi(IndexData);
            key.Rrp = Get_R_Reflechi_Paroi(IndexData);
            // le rayonnement de la voute céleste doit être recalculé pour chaque builder car il dépend de la pente de la paroi (Beta)
            key.Qer = 5.5 * mClimat.dTeciel * Math.Max(0, Math.Cos(key.Data.Beta * m_Pi_sur_180));
        }
    }

    private void Calcul_Isr_Etp_Paroi_Espace_Tampon()
    {
        // FfDir and FfDiff are the products of every listed mask's factors, so one mask at 0
        // cancels that part; with no masks both stay 1.
        double Val_Temp1 = 1.0;
        double Val_Temp2 = 1.0;
        m_Isr_Paroi_Espace_Tampon = 0.0;
        m_Etp_Paroi_Espace_Tampon = 0.0;
        foreach (COMETH_Paroi_Ext_Espace_Tampon item in m_Paroi_Ext_Espace_Tampon_Collection)
        {
            Val_Temp1 = 1.0;
            Val_Temp2 = 1.0;
            if (item.Id_Mas.Length != 0)
            {
                // Only this loop checks the mask collection for null, and only for a wall that
                // lists masks.
                if (m_Masque_Collection == null)
                {
                    throw new SimulationException("Pas de collection de masque pour la baie");
                }

                for (int i = 0; i < item.Id_Mas.Length; i++)
                {
                    // Get_indice turns the mask id into a collection position. Each mask's factors
                    // are recomputed for this element before being read, since they depend on its
                    // orientation.
                    IMoteur_Masque Val_Mask =
                        m_Masque_Collection[m_Masque_Collection.Get_indice(item.Id_Mas[i])];
                    Val_Mask.calcul_coefficient_affaiblissement_solaire(item);
                    Val_Temp1 = Val_Temp1 * Val_Mask.FfDir;
                    Val_Temp2 = Val_Temp2 * Val_Mask.FfDiff;
                }
            }

            item.FfDir = Val_Temp1;
            item.FfDiff = Val_Temp2;

            // Calcul_Isr and Calcul_Etp read the FfDir and FfDiff values set just above.
            item.Calcul_Isr();
            item.Calcul_Etp();

            m_Isr_Paroi_Espace_Tampon = m_Isr_Paroi_Espace_Tampon + item.Isr;
            m_Etp_Paroi_Espace_Tampon = m_Etp_Paroi_Espace_Tampon + item.Etp;
        }
    }

    private void Calcul_Isr_Etp_BAIE()
    {
        // on réinitialisé et on calcul eminence le masque pour chaque baie !
        double Val_Temp1 = 1.0;
        double Val_Temp2 = 1.0;
        // m_Isr_Baie restarts at 0 every step; each window uses the same product-of-masks rule as
        // the buffer walls.
        m_Isr_Baie = 0.0;
        foreach (COMETH_Baie item in m_Baie_Collection)
        {
            Val_Temp1 = 1.0;
            Val_Temp2 = 1.0;
            for (int i = 0; i < item.Id_Mas.Length; i++)
            {
                IMoteur_Masque Val_Mask = m_Masque_Collection[m_Masque_Collection.Get_indice(item.Id_Mas[i])];
                Val_Mask.calcul_coefficient_affaiblissement_solaire(item);
                Val_Temp1 = Val_Temp1 * Val_Mask.FfDir;
                Val_Temp2 = Val_Temp2 * Val_Mask.FfDiff;
            }

            item.m_FfDir = Val_Temp1;
            item.m_FfDiff = Val_Temp2;

            item.Calcul_ISR();
            item.Calcul_Etp();
            item.Calcul_Sw_Tl_Position_Protection_Pourcentage();

            m_Isr_Baie = m_Isr_Baie + item.m_Isr;
            m_Etp_Baie = m_Etp_Baie + item.m_Etp;
        }
    }

    private void Calcul_Isr_Lineaire()
    {
        // Linear elements take only the direct factor; each mask's FfDiff is not read.
        double Val_Temp1 = 1.0;

        m_Isr_Lineaire = 0;

        foreach (COMETH_Lineaire lineaire in m_Lineaire_Collection)
        {
            Val_Temp1 = 1;

            for (int k = 0; k < lineaire.Id_Mas.Length; k++)
            {
                IMoteur_Masque Val_Mask = m_Masque_Collection[m_Masque_Collection.Get_indice(lineaire.Id_Mas[k])];
                Val_Mask.calcul_coefficient_affaiblissement_solaire(lineaire);
                Val_Temp1 = Val_Temp1 * Val_Mask.FfDir;
            }

            lineaire.FfDir = Val_Temp1;

            lineaire.Calcul_ISR();
            m_Isr_Lineaire = m_Isr_Lineaire + lineaire.Isr;
        }
    }

    private void Calcul_Isr_CapteurPV()
    {
        double Val_Temp1 = 1.0;
        m_G_Capteur = 0;
        foreach (COMETH_Capteur_PV capteur in m_CapteurPV_Collection)
        {
            Val_Temp1 = 1;
            for (int k = 0; k < capteur.Data.Id_Mas.Length; k++)
            {
                IMoteur_Masque Val_Mask = m_Masque_Collection[m_Masque_Collection.Get_indice(capteur.Data.Id_Mas[k])];
                Val_Mask.calcul_coefficient_affaiblissement_solaire(capteur);
                Val_Temp1 *= Val_Mask.FfDir;
                // Azimuthal masks also pass their relative azimuth and solar height to the
                // collector; with several such masks, the last one in Id_Mas sets them.
                if (Val_Mask is COMETH_Masque_Lointain_Azimutal)
                {
                    // those values are usefull in merging rely
                    capteur.Az_rel = (Val_Mask as COMETH_Masque_Lointain_Azimutal).Az_rel;
                    capteur.Hs = (Val_Mask as COMETH_Masque_Lointain_Azimutal).Hs;
                }
            }

            capteur.FfDir = Val_Temp1;

            capteur.RayonnementIncident();
            m_G_Capteur = m_G_Capteur + capteur.G;
        }
    }

    private void Calcul_Isr_Boucle_Solaire()
    {
        double val_temp1 = 1.0;
        double val_temp2 = 1.0;
        m_G_Boucle_Solaire = 0;

        foreach (IMoteur_Boucle_Solaire boucle in m_Boucle_Solaire_Collection)
        {
            val_temp1 = 1.0;
            val_temp2 = 1.0;
            for (int k = 0; k < boucle.Id_Mas.Length; k++)
            {
                IMoteur_Masque mask
                    = m_Masque_Collection[m_Masque_Collection.Get_indice(boucle.Id_Mas[k])];
                mask.calcul_coefficient_affaiblissement_solaire(boucle);
                val_temp1 *= mask.FfDir;
                val_temp2 *= mask.FfDiff;
            }

            // Isr_star = diffuse × FfDiff + direct × FfDir + reflected (unmasked), from the
            // orientation arrays refreshed earlier in the step. Example: diffuse 100, direct 300,
            // reflected 20, FfDir 0 and FfDiff 0.5 give 70.
            boucle.Isr_star = (Get_R_Diffus_Paroi(boucle.Id_Ori) * val_temp2)
                              + (Get_R_Direct_Paroi(boucle.Id_Ori) * val_temp1)
                              + Get_R_Reflechi_Paroi(boucle.Id_Ori);

            m_G_Boucle_Solaire += boucle.Isr_star;
        }
    }
}
