// Brought from 046_RE2020 (Core/Engine/COMETH_Distribution_Intergroupe_Chaud_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using System.Linq;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using COMETH.Moteur.Gen.Generateur;
using COMETH;
namespace COMETH
{
    /// <summary>
    /// Collection des distributions intergroupes chaudes
    /// </summary>
    public class COMETH_Distribution_Intergroupe_Chaud_Collection : COMETH_Collection_Base<IMoteur_Distribution_Intergroupe_Chaud>
    {
        /// <summary>
        /// Handler lists keyed by distribution Index. Send_Donnnes_Aux_Groupes looks up each of the
        /// three dictionaries by Index, so every distribution needs a key in each, even with an
        /// empty list. Otherwise KeyNotFoundException is thrown.
        /// </summary>
        private Dictionary<int, List<Broadcast_Pertes>> m_Broadcast_Pertes_vc_Prim_Collection = new Dictionary<int, List<Broadcast_Pertes>>();

        private Dictionary<int, List<Broadcast_Pertes>> m_Broadcast_Pertes_vc_Circ_Prim_Collection = new Dictionary<int, List<Broadcast_Pertes>>();

        private Dictionary<int, List<Broadcast_Conso>> m_Broadcast_Conso_Prim_Collection = new Dictionary<int, List<Broadcast_Conso>>();
        public COMETH_Distribution_Intergroupe_Chaud_Collection() : base()
        { }

        public double Max_Theta_moy
        {
            get
            {
                // Seeded from the first item, so at least one distribution is required;
                // Theta_Max_Ch below works the same way.
                var lRes = this[0].Theta_moy;
                foreach (var lDistrib in this)
                {
                    lRes = Math.Max(lDistrib.Theta_moy, lRes);
                }
                return lRes;
            }
        }
        public double Theta_Max_Ch
        {
            get
            {
                var lRes = this[0].Ges_Reg_Primaire_Chaud.Theta_Max_Ch;
                foreach (var lDistrib in this)
                {
                    lRes = Math.Max(lDistrib.Ges_Reg_Primaire_Chaud.Theta_Max_Ch, lRes);
                }
                return lRes;
            }
        }

        public Dictionary<int, List<Broadcast_Pertes>> Broadcast_Pertes_vc_Prim_Collection { get => this.m_Broadcast_Pertes_vc_Prim_Collection; set => this.m_Broadcast_Pertes_vc_Prim_Collection= value; }

        public Dictionary<int, List<Broadcast_Pertes>> Broadcast_Pertes_vc_Circ_Prim_Collection { get => this.m_Broadcast_Pertes_vc_Circ_Prim_Collection; set => this.m_Broadcast_Pertes_vc_Circ_Prim_Collection= value; }

        public Dictionary<int, List<Broadcast_Conso>> Broadcast_Conso_Prim_Collection { get => this.m_Broadcast_Conso_Prim_Collection; set => this.m_Broadcast_Conso_Prim_Collection= value; }

        /// <summary>
        /// Handles one distribution at a time: its secondary circuits run with its regulator, then
        /// the distribution itself runs, then its results go out to the groups. Each distribution's
        /// broadcast is finished before the next one runs.
        /// </summary>
        public void Run()
        {
            foreach (var lDist in this)
            {
                lDist.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Run(lDist.Ges_Reg_Primaire_Chaud);
                lDist.Run();
                this.Send_Donnnes_Aux_Groupes(lDist);
            }
        }
        /// <summary>
        /// Splits one distribution's figures per group and hands the same three dictionaries to
        /// every subscribed handler.
        /// </summary>
        public void Send_Donnnes_Aux_Groupes(IMoteur_Distribution_Intergroupe_Chaud lDistCh)
        {
            Dictionary<int, double> lPertes_Vc_Sec_Vec = new Dictionary<int, double>(0);
            Dictionary<int, double> lPertes_Circ_Sec_Vec = new Dictionary<int, double>(0);
            Dictionary<int, double> lConso_Sec_Vec = new Dictionary<int, double>(0);

            // Sets every group key to zero first, so that the additions below find a key and every
            // group gets an entry.
            foreach (var lIdGroupe in lDistCh.List_Gr)
            {
                lPertes_Vc_Sec_Vec[lIdGroupe] = 0;
                lPertes_Circ_Sec_Vec[lIdGroupe] = 0;
                lConso_Sec_Vec[lIdGroupe] = 0;
            }

            foreach (var lIdGroupe in lDistCh.List_Gr)
            {
                // The two loss-side terms are split by surface share: Phi_Pertes_Vc of 1000 with
                // shares 0.6 and 0.4 gives 600 and 400. Each group in List_Gr needs a key in
                // Rat_Surf_Gr.
                var lRatioGroupe = lDistCh.Ges_Reg_Primaire_Chaud.Rat_Surf_Gr[lIdGroupe];
                lPertes_Vc_Sec_Vec[lIdGroupe] += (lRatioGroupe * lDistCh.Phi_Pertes_Vc);
                lPertes_Circ_Sec_Vec[lIdGroupe] += (lRatioGroupe * lDistCh.Phi_Aux_Vc);
            }

            foreach (var lIdGroupe in lDistCh.List_Gr)
            {
                // Waux is split by need share rather than by surface share; each group needs a key
                // in Rat_Bes_Gr.
                var lRatioGroupe = lDistCh.Ges_Reg_Primaire_Chaud.Rat_Bes_Gr[lIdGroupe];
                lConso_Sec_Vec[lIdGroupe] += (lRatioGroupe * lDistCh.Waux);
            }

            var lPertes_Prim_Vc = this.m_Broadcast_Pertes_vc_Prim_Collection[lDistCh.Index];
            var lPertes_Circ_Prim_Vc = this.m_Broadcast_Pertes_vc_Circ_Prim_Collection[lDistCh.Index];
            var lConso_Prim_Vc = this.m_Broadcast_Conso_Prim_Collection[lDistCh.Index];

            foreach (var Handler in lPertes_Prim_Vc)
            {
                Handler(lPertes_Vc_Sec_Vec);
            }

            foreach (var Handler in lPertes_Circ_Prim_Vc)
            {
                Handler(lPertes_Circ_Sec_Vec);
            }

            foreach (var Handler in lConso_Prim_Vc)
            {
                Handler(lConso_Sec_Vec);
            }
        }

        /// <summary>
        /// Setup for every hot distribution, to be done before the first Run.
        /// </summary>
        public void Init()
        {
            foreach (var lDistCh in this)
            {
                // Fills the regulator's surface ratios from its secondary circuits first.
                lDistCh.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Calcul_Ratio_Repartition_Surfaciques(lDistCh.Ges_Reg_Primaire_Chaud.Rat_Surf_Gr, lDistCh.Ges_Reg_Primaire_Chaud.Rat_Surf_Dess_Gr, lDistCh.Ges_Reg_Primaire_Chaud.Adess);
                // Only the last secondary circuit's Type_2nd is checked, so at least one circuit
                // is needed. When it is hydraulic, the secondaries are initialized and their
                // maximum temperature is copied to the regulator.
                if (lDistCh.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection[lDistCh.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Count - 1].Gestion_Regulation_Chaud.Type_2nd == RT_Type_2nd.Reseau_Distribution_Hydraulique)
                {
                    lDistCh.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Init();
                    lDistCh.Ges_Reg_Primaire_Chaud.Theta_Max_Ch = lDistCh.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Theta_Max_Ch;
                }
                lDistCh.Aut_Ch_Eff = 1;
                // Comes after Aut_Ch_Eff is set. It initializes the regulator and selects the
                // network step.
                lDistCh.Init();
            }
        }
    }
}
