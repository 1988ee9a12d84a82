// Brought from 046_RE2020 (Core/Engine/COMETH_Distribution_Intergroupe_ECS_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using COMETH.Moteur.Gen.Generateur;
using COMETH;
using RT2012.Extensions.Distribution_Groupe_ECS;

namespace COMETH
{
    /// <summary>
    /// Aggregates the intergroup hot-water distribution networks it holds, drives their hourly
    /// computation and exposes combined results. Init must run first: for each network it totals
    /// the group emitters' agr_em_e into Adess_e, initialises the secondary group collection and
    /// then the network, and afterwards records the highest mean primary temperature. Run then
    /// takes each network in turn: it runs its secondary groups, runs the network, pushes the
    /// network's losses and auxiliary energy to per-group delegates, and sums the primary need and
    /// reheat energy. The read-only properties combine results across members and return a negative
    /// marker (-99 or -1) as soon as a member is not a COMETH_Distribution_Intergroupe_ECS.
    /// </summary>
    public class COMETH_Distribution_Intergroupe_ECS_Collection : COMETH_Collection_Base<IMoteur_Distribution_Intergroupe_ECS>
    {

        /// <summary>
        /// Sum of Phi_Sys_Prim_Ecs over all networks from the last Run, which also returns it.
        /// </summary>
        private double m_Qw_prim;
        private double m_W_rechauf_e;
        /// <summary>
        /// Flag that Run sets to 1 when any network has id_encl_e above zero, and leaves at 0
        /// otherwise.
        /// </summary>
        private int m_Id_encl_e;
        /// <summary>
        /// Delegates keyed by network Index. Send_Donnnes_Aux_Groupes indexes both dictionaries
        /// directly, so every network sent needs an entry in each, or the lookup throws
        /// KeyNotFoundException.
        /// </summary>
        Dictionary<int, List<Broadcast_Pertes>> m_Broadcast_Pertes_vc_Prim_Collection = new Dictionary<int, List<Broadcast_Pertes>>();
        Dictionary<int, List<Broadcast_Conso>> m_Broadcast_Conso_Prim_Collection = new Dictionary<int, List<Broadcast_Conso>>();
        public COMETH_Distribution_Intergroupe_ECS_Collection()
        {
        }
        public double Qw_prim { get => m_Qw_prim; }
        public double W_rechauf_e { get => m_W_rechauf_e;  }
        public double Max_Theta_moy { get; set; }
        /// <summary>
        /// Return temperature weighted by each network's primary need. With needs 10 and 30 at
        /// return temperatures 40 and 50, the result is (400 + 1500) / 40 = 47.5.
        /// </summary>
        public double T_retour
        {
            get
            {
                double lTheta_retour;
                double lPhi_prod_sys_sum = 0d;
                double lPhi_sys_sum = 0d;
                foreach (IMoteur_Distribution_Intergroupe_ECS lDist_Intergroupe in this)
                {
                    if (lDist_Intergroupe is COMETH_Distribution_Intergroupe_ECS)
                    {

                        lPhi_prod_sys_sum = ((lDist_Intergroupe as COMETH_Distribution_Intergroupe_ECS).Phi_Sys_Prim_Ecs * (lDist_Intergroupe as COMETH_Distribution_Intergroupe_ECS).Theta_retour_prim_e) + lPhi_prod_sys_sum;
                        lPhi_sys_sum += (lDist_Intergroupe as COMETH_Distribution_Intergroupe_ECS).Phi_Sys_Prim_Ecs;

                    }
                    else
                    {
                        return -99;
                    }
                }
                // When the total need is not positive, including for an empty collection, the
                // weighted mean is undefined and the start temperature is used instead; for an
                // empty collection that is -99.
                if (lPhi_sys_sum > 0)
                {
                    lTheta_retour = lPhi_prod_sys_sum / lPhi_sys_sum;


                }
                else
                {
                    lTheta_retour = T_depart;
                }
                return lTheta_retour;
            }
        }
        public double T_depart
        {
            get
            {

                // -99 seeds the maximum and is also the result for an empty collection.
                double lTheta_depart = -99;
                foreach (IMoteur_Distribution_Intergroupe_ECS lDist_Intergroupe in this)
                {
                    if (lDist_Intergroupe is COMETH_Distribution_Intergroupe_ECS)
                    {
                        lTheta_depart = Math.Max((lDist_Intergroupe as COMETH_Distribution_Intergroupe_ECS).Theta_depart_prim_e, lTheta_depart);


                    }
                    else
                    {
                        return -99;
                    }
                }
                return lTheta_depart;
            }
        }
        public double qv_boucle_e
        {

            get
            {
                // Summed loop flow rate, 0 for an empty collection; -1 marks a member of another
                // type.
                double lqv_boucle = 0d;
                foreach (IMoteur_Distribution_Intergroupe_ECS lDist_Intergroupe in this)
                {
                    if (lDist_Intergroupe is COMETH_Distribution_Intergroupe_ECS)
                    {
                        lqv_boucle = (lDist_Intergroupe as COMETH_Distribution_Intergroupe_ECS).qv_boucle_e + lqv_boucle;

                    }
                    else
                    {
                        return -1;
                    }
                }
                return lqv_boucle;
            }
        }
        public double Qw_rechauboucle
        {
            get
            {
                // Summed loop reheat energy, following the same 0-when-empty and -1 marker rules
                // as qv_boucle_e.
                double lQw_rechauboucle = 0d;
                foreach (IMoteur_Distribution_Intergroupe_ECS lDist_Intergroupe in this)
                {
                    if (lDist_Intergroupe is COMETH_Distribution_Intergroupe_ECS)
                    {
                        lQw_rechauboucle = (lDist_Intergroupe as COMETH_Distribution_Intergroupe_ECS).Qw_rechauboucle + lQw_rechauboucle;

                    }
                    else
                    {
                        return -1;
                    }
                }
                return lQw_rechauboucle;
            }
        }
        public double V_ef_ECS
        {
            get
            {
                // Summed V_ef_e of all networks, following the same 0-when-empty and -1 marker
                // rules.
                double lV_ef_ECS = 0d;
                foreach (IMoteur_Distribution_Intergroupe_ECS lDist_Intergroupe in this)
                {
                    if (lDist_Intergroupe is COMETH_Distribution_Intergroupe_ECS)
                    {
                        lV_ef_ECS = (lDist_Intergroupe as COMETH_Distribution_Intergroupe_ECS).V_ef_e + lV_ef_ECS;

                    }
                    else
                    {
                        return -1;
                    }
                }
                return lV_ef_ECS;
            }
        }
        public Dictionary<int, List<Broadcast_Pertes>> Broadcast_Pertes_vc_Prim_Collection { get => m_Broadcast_Pertes_vc_Prim_Collection; set => m_Broadcast_Pertes_vc_Prim_Collection = value; }
        public Dictionary<int, List<Broadcast_Conso>> Broadcast_Conso_Prim_Collection { get => m_Broadcast_Conso_Prim_Collection; set => m_Broadcast_Conso_Prim_Collection = value; }

        private void Init_horaire()
        {

            m_Qw_prim = 0;
        }
        public double Run()
        {

            // Every total and the flag restart from zero, so values never carry over from the
            // previous Run.
            Init_horaire();
            m_Qw_prim = 0d;
            m_W_rechauf_e = 0;
            m_Id_encl_e = 0;


            foreach (IMoteur_Distribution_Intergroupe_ECS lDist_Intergroupe_ecs in this)
            {
                // For each network, its groups run before the network's own Run, and its results
                // are broadcast before the next network is processed.
                lDist_Intergroupe_ecs.Dist_Second_ECS_Collection.Run(lDist_Intergroupe_ecs.Rat_Bes_Gr_Ecs, lDist_Intergroupe_ecs.Rat_Surf_Gr_Ecs);
                lDist_Intergroupe_ecs.Run();
                Send_Donnnes_Aux_Groupes(lDist_Intergroupe_ecs);

                // Accumulates each network's need after that network's Run, so the total reflects
                // the current step.
                m_Qw_prim = m_Qw_prim + lDist_Intergroupe_ecs.Phi_Sys_Prim_Ecs;
                m_W_rechauf_e = m_W_rechauf_e + lDist_Intergroupe_ecs.W_rechauf_e;
                if (lDist_Intergroupe_ecs.id_encl_e > 0)
                {
                    m_Id_encl_e = 1;
                }
            }
            return m_Qw_prim;
        }
        public void Send_Donnnes_Aux_Groupes(IMoteur_Distribution_Intergroupe_ECS lDistECS)
        {
            // Splits the network's loop losses by each group's surface ratio and its auxiliary
            // energy by each group's need ratio. With a surface ratio of 0.25 and losses of 400,
            // that group receives 100.
            Dictionary<int, double> lPhi = new Dictionary<int, double>(0);
            Dictionary<int, double> lWaux = new Dictionary<int, double>(0);
            // Init
            foreach (int lId_Gr in lDistECS.List_Gr)
            {
                lPhi[lId_Gr] = 0d;
            }
            // Adding once per occurrence means a group id listed twice in List_Gr receives its
            // share twice.
            foreach (int lId_Gr in lDistECS.List_Gr)
            {
                lPhi[lId_Gr] = lPhi[lId_Gr] + (lDistECS.Rat_Surf_Gr_Ecs[lId_Gr] * lDistECS.phi_pertes_vc_prim_e);
            }
            foreach (int lId_Gr in lDistECS.List_Gr)
            {
                lWaux[lId_Gr] = 0d;

            }
            foreach (int lId_Gr in lDistECS.List_Gr)
            {
                lWaux[lId_Gr] = lWaux[lId_Gr] + (lDistECS.Rat_Bes_Gr_Ecs[lId_Gr] * lDistECS.W_aux_e);
            }

            // Every registered delegate for this network receives the same loss dictionary
            // instance, and likewise for the auxiliary dictionary below.
            foreach (Broadcast_Pertes lBPertes in m_Broadcast_Pertes_vc_Prim_Collection[lDistECS.Index])
            {
                lBPertes(lPhi);
            }

            foreach (Broadcast_Conso lBConso in m_Broadcast_Conso_Prim_Collection[lDistECS.Index])
            {
                lBConso(lWaux);
            }
        }

        public int Id_encl_e { get => m_Id_encl_e;}

        /// <summary>
        /// Adess_e is added to and never reset here, so calling Init twice counts every emitter
        /// twice.
        /// </summary>
        public void Init()
        {
            foreach (IMoteur_Distribution_Intergroupe_ECS lDist_Intergroupe_ecs in this)
            {
                foreach (IMoteur_Distribution_Groupe_ECS lGr in lDist_Intergroupe_ecs.Dist_Second_ECS_Collection)
                {
                    lDist_Intergroupe_ecs.Adess_e += lGr.Emetteur_ECS.agr_em_e;

                }
                // The group collection receives the completed emitter total, so summing must
                // finish before this call.
                lDist_Intergroupe_ecs.Dist_Second_ECS_Collection.Init(lDist_Intergroupe_ecs.Rat_Surf_Gr_Ecs, lDist_Intergroupe_ecs.Adess_e);
                lDist_Intergroupe_ecs.Init();
            }

            // Methode max theta_moy
            Max_Theta_moy = 0d;
            // Taken in a separate pass, after every network has been initialised.
            foreach (IMoteur_Distribution_Intergroupe_ECS lDist_Intergroupe_ecs in this)
            {
                Max_Theta_moy = Math.Max(lDist_Intergroupe_ecs.theta_moy_prim_e, Max_Theta_moy);

            }

        }
    }
}
