// Brought from 046_RE2020 (Core/Engine/COMETH_Paroi_Opaque.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using RT2012.Extensions.EspaceTampon;
using COMETH.Data.Sortie.Bat.Data_Paroi_Opaque;

namespace COMETH
{
    /// <summary>
    /// Opaque wall of a group that drives itself from the simulation timer. Its constructor hooks
    /// Initialise, CalculPasDeTemps and both output writers to the Cadenceur events, so no caller
    /// invokes them directly.
    /// </summary>
    public class COMETH_Paroi_Opaque : COMETH_Objet, IMoteur_Paroi_Opaque, IMoteur_Element_Enveloppe_Connecte_EspaceTampon
    {
        #region

        private COMETH_Data_Sortie_Paroi_Opaque m_Data_Sortie_Paroi_Opaque;

        #endregion

        #region Constructeur_Simple

        public COMETH_Paroi_Opaque(COMETH_Data_Paroi_Opaque aIParoi_Opaque, COMETH_Data_Sortie_Paroi_Opaque aData_Sortie_Paroi_Opaque)
        {            
            Data = aIParoi_Opaque;
            Copy(aIParoi_Opaque);
            Cadenceur.OnInitialization += Initialise;
            Cadenceur.OnNewHour += CalculPasDeTemps;
            Cadenceur.OnFinalization += Termine;
            // The three reduction factors start at 1, which leaves every product in
            // CalculPasDeTemps unchanged until they are set. Bther is also the value the
            // finalisation handler writes to the output record.
            Bther = 1;
            Bsol = 1;
            Becl = 1;
            Cadenceur.OnEndHour += Injecte_Data_Sortie_Horaire;
            Cadenceur.OnFinalization += Injecte_Data_Sortie_Final;
            Data_Sortie_Paroi_Opaque = aData_Sortie_Paroi_Opaque;
        }
        #endregion

        #region Propriétés
        public NORBEMEX_Data_Paroi_Opaque Data { get; set; }
        private double Sfk_annee { get; set; }
        private double Sfk_ete { get; set; }
        private double Sf_Vk_annee { get; set; }
        private double Sf_Vk_ete { get; set; }
        private bool Is_Vegetalise { get; set; }
        private int T_Simul_Deb_V { get; set; }
        private int T_Simul_Fin_V { get; set; }
        private double Uk_Beta { get; set; }
        private double m_FfDir = 1;

        public double FfDir { get => m_FfDir; set => m_FfDir = value; }
        /// <summary>
        /// Drp, Dfp, Rrp and Qer are set from outside before each hour. CalculPasDeTemps only reads
        /// them, so a value not refreshed is reused from the previous hour.
        /// </summary>
        public double Drp { get; set; }
        public double Dfp { get; set; }
        public double Rrp { get; set; }
        public double Qer { get; set; }
        public double Bther { get; set; }
        public double Becl { get; set; }
        public double Bsol { get; set; }
        public int Id_Et { get; set; }
        public int Id_Ori { get; set; }
        public double Ak { get; set; }
        public int[] Id_Mas { get; set; }
        public double H_THk { get; private set; }
        public double H_THk_ET { get; private set; }
        public double Flux_sh_s { get; private set; }
        public double Flux_sh_vc { get; private set; }
        
        //METHODE_DATA_SORTIE
        public COMETH_Data_Sortie_Paroi_Opaque Data_Sortie_Paroi_Opaque
        {
            get => m_Data_Sortie_Paroi_Opaque;
            set => m_Data_Sortie_Paroi_Opaque = value;
        }



        #endregion

        #region Initialisation

        public void Copy(COMETH_Data_Paroi_Opaque aIParoi_Opaque)
        {
            gh = aIParoi_Opaque.Index;
            Ak = aIParoi_Opaque.Ak;
            Id_Ori = aIParoi_Opaque.Id_Ori;
            Id_Mas = aIParoi_Opaque.Id_Mas;
            Sfk_annee = aIParoi_Opaque.Sfk_annee;
            Sfk_ete = aIParoi_Opaque.Sfk_ete;
            Sf_Vk_annee = aIParoi_Opaque.Sf_Vk_annee;
            Sf_Vk_ete = aIParoi_Opaque.Sf_Vk_ete;
            Uk_Beta = aIParoi_Opaque.Uk_Beta;
            T_Simul_Deb_V = aIParoi_Opaque.T_Simul_Deb_V;
            T_Simul_Fin_V = aIParoi_Opaque.T_Simul_Fin_V;
            Is_Vegetalise = aIParoi_Opaque.Is_Vegetalise;
            Id_Et = aIParoi_Opaque.Id_Et;
        }

        public void Initialise(object sender, EventArgs e)
        {
            // Coefficient without the Bther factor, fixed once at initialisation. H_THk in
            // CalculPasDeTemps equals it as long as Bther stays 1.
            H_THk_ET = Uk_Beta * Ak;
        }

        public void Termine(object sender, EventArgs e)
        {

        }
        
        public void CalculPasDeTemps(object sender, EventArgs e)
        {
            double a;

            // Uses the summer factor when the climate is in the adapted-comfort configuration, and
            // the yearly factor otherwise.
            if (Climat.Is_Conf_Adapt)
                a = Sfk_ete;
            else
                a = Sfk_annee;

            if (Is_Vegetalise)
            {
                // The vegetated factor replaces the plain one only strictly between the two hours.
                // When T_Simul equals T_Simul_Deb_V or T_Simul_Fin_V, the plain factor is kept.
                if (T_Simul_Deb_V < Cadenceur.T_Simul.Valeur && Cadenceur.T_Simul.Valeur < T_Simul_Fin_V)
                {
                    if (Climat.Is_Conf_Adapt)
                        a = Sf_Vk_ete;
                    else
                        a = Sf_Vk_annee;
                }
            }

            // Only the direct part is shaded. Example: FfDir 0.5, Drp 200, Dfp 100 and Rrp 20 give
            // b = 220; with Ak 10, a 0.05 and Bsol 1 the solar flux is 10 * 0.05 * 1 * 220 = 110.
            var b = m_FfDir * Drp + Dfp + Rrp;
            Flux_sh_s = Ak * a * Bsol * b;
            // Example: Ak 10, Becl 1, Uk_Beta 0.3 and Qer 50 give 10 * 1 * 0.3 * 50 / 25 = 6.
            Flux_sh_vc = Ak * Becl * (Uk_Beta * Qer / 25);
            H_THk = Uk_Beta * Ak * Bther;
        }

        private void Injecte_Data_Sortie_Horaire(object sender, EventArgs e)
        {
            double a = Cadenceur.T_Simul.Valeur;
        }


        private void Injecte_Data_Sortie_Final(object sender, EventArgs e)
        {
            // Runs at finalisation after Termine, because handlers of one event run in the order
            // they were added in the constructor.
            Data_Sortie_Paroi_Opaque.O_Bther = Bther;
        }

        #endregion

        #region Calcul

        #endregion
    }
}
