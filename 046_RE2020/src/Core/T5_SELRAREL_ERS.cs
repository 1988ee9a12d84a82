/*
 * Simulates an upstream heat source for the first connected thermodynamic generator. Each hour a
 * poured volume Vers at Tcuve_e enters a first tank (dec) and an exchanger tank (ech) split into
 * nodes PR, PS, NR and NS, which feed a buffer of volume V_ballon_amont. Init_OnNewHour advances
 * the calendar counters, gets the hour's volume from _Data.ecs and derives node volumes and
 * weights. Run_Conso_Aux reads the generator's load rate and rejected heat. Run_Temp_Amont updates
 * temperatures, moves heat into the buffer and writes its temperature to the generator's
 * Theta_amont.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Serialization;

namespace RE2020.Core;

/// <summary>
/// Type 2010
/// </summary>
/// <remarks>
/// T5_SELRAREL_ERS_20230420.f90, Type 2010
/// </remarks>
internal class T5_SELRAREL_ERS : IMoteur_Source_Amont_Extension, IMoteur_Element_Systeme_Connecte_Espace_Tampon
{
    /// <summary>
    /// The setter casts, so assigning any other NORBEMEX_Data_Source_Amont type throws
    /// InvalidCastException.
    /// </summary>
    private T5_SELRAREL_ERS_Data _Data;

    public NORBEMEX_Data_Source_Amont Data
    {
        get => _Data;
        set => _Data = (T5_SELRAREL_ERS_Data)value;
    }

    /// <summary>
    /// Methods read only element 0, so at least one generator must be connected before
    /// Run_Conso_Aux, Run_Temp_Amont or the power delegate runs.
    /// </summary>
    public List<IMoteur_Generateur_Thermodynamique> Generateurs_Thermodynamiques_connectes { get; set; }

    #region Variables from Equa

    internal double Vers, Tcuve_e, T_amont, U_ech, Q_prelev, P_e_dec, P_e_ech, theta_dec, theta_ech,
        theta_dec_old, theta_ech_old, T_charge, Q_fou;

    internal int Rdim;

    internal StreamWriter sw, sw_EG;

    internal const double Delta_amont_PAC = 5.0;
    internal const double cp = 1.163;
    internal const double rho_w = 1.0;
    internal const double UA_pertes_surface_ech = 1.6;
    internal const double UA_surface = 170.0; //ancienneement = 180.
    internal const double U_dec = 8.5; //Ok apres verification

    internal double UA_ech;

    /// <summary>
    /// Counters kept by Init_OnNewHour: m runs from 1 to 12 and wraps, and s counts periods within
    /// each m.
    /// </summary>
    int s, jour_m, jour_s, m = 1;

    internal double V_PR, V_PS, V_NR, V_NS, V_NS_old, R, Ctherm_PR, Ctherm_PS, Ctherm_NR, Ctherm_NS;

    internal double theta_PR, theta_PS, theta_NR, theta_NS, theta_PR_old, theta_PS_old, theta_NR_old, theta_NS_old,
        theta_EG_restant;

    internal double theta_amont_PAC_cuve, theta_amont_ballon_PAC, P_cuve_max_echange, P_cuve_max_pot, P_cuve_max,
        P_cuve_max_stockable, P_cuve, P_cuve_brut;

    #endregion

    public T5_SELRAREL_ERS()
    {
        Generateurs_Thermodynamiques_connectes = new List<IMoteur_Generateur_Thermodynamique>();
        // The published delegate is bound to Calcul_Puissance_Fournie_Maximale_Infinie.
        m_Calcul_Puissance_Fournie_Maximale = new D_Calcul_Puissance_Fournie_Maximale(Calcul_Puissance_Fournie_Maximale_Infinie);
    }

    ~T5_SELRAREL_ERS()
    {
    }

    internal D_Calcul_Puissance_Fournie_Maximale m_Calcul_Puissance_Fournie_Maximale;
    
    /// <summary>
    /// Generated from T5_SELRAREL_ERS_20230420.f90
    /// </summary>
    private double compte_test = 0.0;
    /// <summary>
    /// Returns the buffer-based P_cuve_max left by the last Run_Temp_Amont, floored at zero and
    /// divided by generator 0's Rdim; V_ballon_amont 100, buffer at 12, Theta_amont_min 2 and Rdim
    /// 2 give 1163 / 2 = 581.5.
    /// </summary>
    private double Calcul_Puissance_Fournie_Maximale_Infinie(double aRdim, double aRatioCop, 
        RT_Types_Fonctionnements_Generateur aId_Fou_gen = RT_Types_Fonctionnements_Generateur.ECS)
    {
        compte_test = Math.Max(0, _Data.V_ech * cp * (theta_ech - 8)) / Generateurs_Thermodynamiques_connectes[0].Data.Rdim; //fortran version
        return Math.Max(0, P_cuve_max) / Generateurs_Thermodynamiques_connectes[0].Data.Rdim;
    }

    public D_Calcul_Puissance_Fournie_Maximale Calcul_Puissance_Fournie_Maximale
    {
        get => m_Calcul_Puissance_Fournie_Maximale;
    }

    #region Public

    public void Run_Conso_Aux(int aAut_gen_ch, int aAut_gen_fr, int aId_encl_e,
        List<IMoteur_Generateur> aGenerateur_en_froid)
    {
        T_charge = Generateurs_Thermodynamiques_connectes[0].Taux_Charge;

        // The sign is flipped and the value scaled by Rdim, so a negative Phi_Rejet becomes a
        // positive draw that Run_Temp_Amont removes from the buffer.
        Q_prelev = -Generateurs_Thermodynamiques_connectes[0].Phi_Rejet * Generateurs_Thermodynamiques_connectes[0].Data.Rdim;

        Q_fou = Generateurs_Thermodynamiques_connectes[0].Q_fou;
    }

    public void Run_Temp_Amont()
    {
        // Previous values are saved first because the dec mixing and the node offset below read
        // them.
        theta_dec_old = theta_dec;
        theta_ech_old = theta_ech;
        theta_NR_old = theta_NR;
        theta_NS_old = theta_NS;
        theta_PR_old = theta_PR;
        theta_PS_old = theta_PS;

        // A draw of 1163 on a 100 volume buffer lowers it by 10.
        theta_amont_ballon_PAC -= Q_prelev / (cp * _Data.V_ballon_amont);

        if (_Data.V_dec == 0)
        {
            theta_dec = Tcuve_e;
        }
        else
        {
            // With V_dec 500 at 25 and Vers 100 at 35 the dec temperature becomes 26.67; with no
            // dec volume the poured temperature is taken directly.
            theta_dec = (theta_dec_old * _Data.V_dec + Tcuve_e * Vers) / (_Data.V_dec + Vers);
        }

        // Regle le chargement des points "negatifs" du resolveur thermique:
        theta_NR = theta_dec;
        theta_NS = theta_dec;

        //Thetas calcules avec Ctherm:
        double variablepourcalculerTheta25 = 0;
        double theta_25rs = 0;
        // The NS temperature is used only if NS held volume last hour; otherwise the PS
        // temperature is used.
        if (V_NS_old == 0)
        {
            theta_25rs = theta_PS_old;
        }
        else
        {
            theta_25rs = theta_NS_old;
        }

        // The offset is nonzero only while 0 < Vers < V_ech, when both PR and PS hold volume. Each
        // of them is then set to theta_EG_restant plus the offset times 1 − V/V_ech.
        if (V_PR > 0 && V_PS > 0)
        {
            variablepourcalculerTheta25 = Math.Min(theta_EG_restant - (theta_25rs), theta_dec - theta_EG_restant);
        }
        else
        {
            variablepourcalculerTheta25 = 0;
        }

        theta_PR = theta_EG_restant + (variablepourcalculerTheta25 * (1 - V_PR / _Data.V_ech));
        theta_PS = theta_EG_restant + (variablepourcalculerTheta25 * (1 - V_PS / _Data.V_ech));
        theta_ech = theta_NR * Ctherm_NR + theta_NS * Ctherm_NS + theta_PS * Ctherm_PS + theta_PR * Ctherm_PR;

        //Ensemble des puissances max sur le cycle:
        P_cuve_max_echange = UA_ech * (theta_ech - _Data.Theta_amont_min);

        P_cuve_max_pot = cp * V_NR * (theta_NR - _Data.Theta_EG_min);
        P_cuve_max_pot = P_cuve_max_pot + cp * V_PR * (theta_PR - _Data.Theta_EG_min);
        P_cuve_max_pot = P_cuve_max_pot + cp * V_NS * (theta_NS - _Data.Theta_EG_min);
        P_cuve_max_pot = P_cuve_max_pot + cp * V_PS * (theta_PS - _Data.Theta_EG_min);

        P_cuve_max_stockable = cp * _Data.V_ballon_amont * Math.Max(0, (theta_ech - theta_amont_ballon_PAC)) + Generateurs_Thermodynamiques_connectes[0].Pmax;

        // The available power is the smallest of the exchange limit, the node energy above
        // Theta_EG_min, and the buffer headroom plus the generator's Pmax.
        P_cuve_max = Math.Min(P_cuve_max_pot, Math.Min(P_cuve_max_echange, P_cuve_max_stockable));

        // Regle la temperature amont de la pac et la puissance disponible en sortie de cuve
        theta_amont_PAC_cuve = theta_amont_ballon_PAC - Delta_amont_PAC * T_charge;
        P_cuve_brut = UA_ech * (theta_ech - theta_amont_PAC_cuve);
        P_cuve = Math.Max(0, Math.Min(P_cuve_max, P_cuve_brut));

        theta_amont_ballon_PAC += P_cuve / (cp * _Data.V_ballon_amont);

        // Recomputed as the buffer's energy above Theta_amont_min; this is the value the power
        // delegate returns.
        P_cuve_max = cp * _Data.V_ballon_amont * Math.Max(0, (theta_amont_ballon_PAC - _Data.Theta_amont_min));

        //Affecter le calcul aux output shared data
        Generateurs_Thermodynamiques_connectes[0].Theta_amont = theta_amont_ballon_PAC;

        // P_cuve is taken from the nodes in the order PS, PR, NS, NR. Each node drops by the
        // remainder over cp × its volume, never below Theta_EG_min, and what it cannot give passes
        // on. A node with no volume is set to Theta_EG_min.
        double theta_PS_new;
        if (V_PS != 0)
        {
            theta_PS_new = Math.Max(theta_PS - P_cuve / (cp * V_PS), _Data.Theta_EG_min);
        }
        else
        {
            theta_PS_new = _Data.Theta_EG_min;
        }

        double ConsigneEntreChaquePoint = Math.Max(P_cuve - cp * V_PS * (theta_PS - theta_PS_new), 0);
        double theta_PR_new;
        if (V_PR != 0)
        {
            theta_PR_new = Math.Max(theta_PR - ConsigneEntreChaquePoint / (cp * V_PR), _Data.Theta_EG_min);
        }
        else
        {
            theta_PR_new = _Data.Theta_EG_min;
        }

        ConsigneEntreChaquePoint = Math.Max(ConsigneEntreChaquePoint - cp * V_PR * (theta_PR - theta_PR_new), 0);
        double theta_NS_new;
        if (V_NS != 0)
        {
            theta_NS_new = Math.Max(theta_NS - ConsigneEntreChaquePoint / (cp * V_NS), _Data.Theta_EG_min);
        }
        else
        {
            theta_NS_new = _Data.Theta_EG_min;
        }

        ConsigneEntreChaquePoint = Math.Max(ConsigneEntreChaquePoint - cp * V_NS * (theta_NS - theta_NS_new), 0);
        double theta_NR_new;
        if (V_NR != 0)
        {
            theta_NR_new = Math.Max(theta_NR - ConsigneEntreChaquePoint / (cp * V_NR), _Data.Theta_EG_min);
        }
        else
        {
            theta_NR_new = _Data.Theta_EG_min;
        }

        // Assigned only after all four steps because each remainder uses the node temperature from
        // before the draw.
        theta_PS = theta_PS_new;
        theta_PR = theta_PR_new;
        theta_NS = theta_NS_new;
        theta_NR = theta_NR_new;

        // Pertes des deux cuves
        if (_Data.V_dec != 0)
        {
            P_e_dec = U_dec * (theta_dec - Generateurs_Thermodynamiques_connectes[0].Theta_amb);
            theta_dec = theta_dec - P_e_dec / (cp * _Data.V_dec);
        }

        // theta_25 averages NR and PR over V_ech; after exchanger losses it becomes
        // theta_EG_restant, the base for next hour's PR and PS.
        double theta_25 = (V_NR * theta_NR + V_PR * theta_PR) / _Data.V_ech;
        P_e_ech = U_ech * (theta_25 - Generateurs_Thermodynamiques_connectes[0].Theta_amb);
        theta_EG_restant = theta_25 - P_e_ech / (cp * _Data.V_ech); //theta_EG_restant besoin de valeur initiale (lissage)


        //Sécurité sur la dimension de la cuve
        if (theta_amont_ballon_PAC <= 0)
        {
            throw new ArgumentException("La cuve ERS est largement surdimensionnée (resp. sousdimensionnée). Il faut réduire (resp. augmenter) le nombre d'élément dans la cuve.", "nb_element");
        }

        o++;
    }



    public double Theta_Amont_Gnr { get => theta_amont_ballon_PAC; }
    public double Theta_Es_Tour_Consigne { get => 0; }
    public double Theta_be { get => 0; }

    public IMoteur_Ventilation_Mecanique VMC_DF_SF_Extraction { get; set; }

    public void Init_OnNewHour(object sender, EventArgs e)
    {
        int heure_changement_jour;
        // The change hour is 2 while tsimulation is strictly between 1894 and 7030, and 1
        // otherwise.
        if (tsimulation.Valeur > 1894 && tsimulation.Valeur < 7030)
        {
            heure_changement_jour = 2;
        }
        else
        {
            heure_changement_jour = 1;
        }

        // Day counters advance when heure modulo 24 reaches the change hour, and also on the first
        // step.
        if (heure.Valeur % 24 == heure_changement_jour)
        {
            jour_m++;
            jour_s = (int)jour.Valeur;
        }

        if (tsimulation.Valeur == 0)
        {
            jour_m++;
            jour_s = (int)jour.Valeur;
        }

        // At the change hour with jour_s 1, s is advanced. For m 1, 2, 4, 6, 7, 9, 10 and 12 it
        // rolls over after reaching 4, and for the other m after 5, restarting at 1. m 13 wraps to
        // 1.
        if (jour_s == 1 && heure.Valeur == heure_changement_jour)
        {
            if (m == 1 || m == 2 || m == 4 || m == 6 || m == 7 || m == 9 || m == 10 || m == 12)
            {
                if (s == 4)
                {
                    s = 0;
                    m++;
                    jour_m = 1;
                    jour_s = 1;
                }
            }

            if (s == 5)
            {
                s = 0;
                m++;
                jour_m = 1;
                jour_s = 1;
            }

            s++;

            if (m == 13)
            {
                m = 1;
                s = 1;
                jour_m = 1;
                jour_s = 1;
            }
        }

        Vers = _Data.ecs.calcul_ECS(heure.Valeur, (int)jour.Valeur, m, s);
        Tcuve_e = _Data.ecs.T_hor;

        // Splits the pour against V_ech: with V_ech 200 and Vers 50, PR is 150, PS and NR are 50
        // and NS is 0; with Vers 300, PR is 0, PS and NR are 200 and NS is 100.
        V_PR = Math.Max(0, _Data.V_ech - Vers);
        V_PS = Math.Min(_Data.V_ech, Vers);
        V_NR = V_PS;
        V_NS_old = V_NS;
        V_NS = Math.Max(0, Vers - _Data.V_ech);

        // R 0.25 gives weights PR 0.75, PS and NR 0.125 and NS 0; R 2 gives PR 0, PS and NR 0.25
        // and NS 0.5, both summing to 1.
        R = Vers / _Data.V_ech;
        Ctherm_PR = Math.Max(1 - R, 0);
        if (R == 0)
        {
            Ctherm_PS = 0;
        }
        else
        {
            Ctherm_PS = 0.5 * Math.Min(R, 1) / Math.Max(R, 1);
        }

        Ctherm_NR = Ctherm_PS;
        if (R <= 1)
        {
            Ctherm_NS = 0;
        }
        else
        {
            Ctherm_NS = Math.Min(R - 1, 1) * (0.5 + Math.Abs(0.5 - 1 / (1 + 1 / (R - 1))));
        }
    }

    /// <summary>
    /// theta_NR and theta_NS are not seeded because Run_Temp_Amont sets them from theta_dec;
    /// exchange and loss coefficients scale with S_ech.
    /// </summary>
    public void Initialise()
    {
        theta_dec = 30;
        theta_ech = 30;
        theta_PR = 30;
        theta_PS = 30;
        theta_EG_restant = 30;
        theta_amont_ballon_PAC = 32;

        UA_ech = UA_surface * _Data.S_ech;
        U_ech = UA_pertes_surface_ech * _Data.S_ech;
    }

    public void Termine(object sender, EventArgs e)
    {

    }

    public double Theta_ET { get; set; }

    public double B2nd { get; set; }

    #endregion


    #region IENERGO_POST_TYPE_INTERFACE

    public int Index => _Data.Index;
    public int Id_DF_SF_Extraction => 0;
    public int Id_Et => 0;
    public int Id_Fl_Amont => 1;

    public RT_Types_Source_Amont_Air Idamont_Air_Type => _Data.Source_Amont_Air;
    public RT_Source_Amont_Eau Idamont_Eau_Type => _Data.Source_Amont_Eau;
    public double Ppompes_Tour { get => 0; }
    public double Pvent_Gaine { get => 0; }
    public double Pvent_Tour { get => 0; }
    public double Qv_nom_tour { get => 0; }

    //interface (T5_SELRAREL_ERS) Sortie Source_Amont_Info
    [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)] //yf(1)
    public ISortieMoteur<int> heure { get; set; }

    [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)] //yf(30)
    public ISortieMoteur<RT_Mois> mois { get; set; }

    [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jsem)] //yf(21)
    public ISortieMoteur<RT_Jour> jour { get; set; }

    [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_annee)] //yf(4)
    public ISortieMoteur<int> jour_annee { get; set; }

    [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
    public ISortieMoteur<double> theta_cw { get; set; }

    [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)] //yf(12)
    public ISortieMoteur<int> tsimulation { get; set; }


    internal int o = 1;

    #endregion
}
