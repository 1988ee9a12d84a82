/*
 * Finds the zone's interior reference pressure Pib at which the total mass flow through envelope
 * leaks and specific ventilation is zero, then turns the resulting flows into each group's air
 * exchange lists. Load_Data_Ventil subscribes every leak, extract unit and supply unit of every
 * group to one event. Each evaluation sets Pib, zeroes the total and raises that event with this
 * object, so subscribers can read Pib and update Debit_Massique_Total, and then returns the total.
 * Calcul_Pib passes this function to a Brent root finder seeded with the previous pressure. It
 * then calls Remplis_Echange_Air_Collection, which rebuilds the per-group exchanges, balances each
 * non-hall group against the hall and registers groups on hourly events, so Load_Data_Ventil must
 * run first.
 */
using RE2020.Math_GARTARA;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;

namespace RE2020.Core.Engine
{
    [Serializable()]
    internal class COMETH_Calcul_Ventil : COMETH_Objet, NORBEMEX_Entree_Solveur, IMoteur_Calcul_Ventil
    {
        #region Fields
        /// <summary>
        /// Tolerance of 1e-4, used by the root finder and also as the smallest group imbalance that
        /// creates a transfer to or from the hall.
        /// </summary>
        private double m_Precision_Solveur = Math.Pow(10, -4);

        /// <summary>
        /// Running total filled by event subscribers during one evaluation; it is reset to 0 before
        /// each raise.
        /// </summary>
        private double m_Debit_Massique_Total;

        private double m_Pib;

        private uint m_N;

        private COMETH_Transparence_Enveloppe_Collection[] m_Transparence_Enveloppe_Collection;

        private List<IMoteur_Ventil_Specifique_Repris>[] m_Ventil_Specifique_Repris_Collection;

        private List<IMoteur_Ventil_Specifique_Souffle>[] m_Ventil_Specifique_Souffle_Collection;

        private COMETH_Groupe_Collection m_Groupe_Collection;

        private COMETH_Groupe m_Hall;

        private NORBEMEX_Solveur_Zero m_Solveur_Zero;

        /// <summary>
        /// Undo actions for the broadcast subscriptions made by the previous
        /// Remplis_Echange_Air_Collection call; the field is not serialized, so it is null before
        /// the first call and nothing is undone then.
        /// </summary>
        [NonSerialized]
        private List<Action> m_Desabonnements;
        #endregion
        /// <summary>
        /// The setter rejects NaN with a SimulationException, so an undefined flow written by a
        /// subscriber stops the simulation instead of reaching the solver; the internal resets
        /// write the field directly and skip this check.
        /// </summary>
        public double Debit_Massique_Total { get => m_Debit_Massique_Total; set { if (double.IsNaN(value)) throw new Exceptions.SimulationException("Un paramétrage incohérent rend le calcul impossible sur une des zones du projet.\nIl peut s'agir d'un déséquilibre important des paramètres de débits repris et soufflé non-compensé par une perméabilité suffisante et des entrées d'air ou de valeurs de paramètres d'inertie aberrantes.\n Vérifier votre saisie.\n"); m_Debit_Massique_Total = value; } }

        public double Pib
        {
            get { return m_Pib; }
            set { m_Pib = value; }
        }

        public uint N
        {
            get { return m_N; }
            set { m_N = value; }
        }

        #region Constructors


        public COMETH_Calcul_Ventil(string aMsg)
        {
            m_Groupe_Collection = new COMETH_Groupe_Collection();

            m_Solveur_Zero = new COMETH_Solveur_Zero_Brent(m_Precision_Solveur, 100, -10, 10, aMsg);
            // Pib starts at 10 until the first solve replaces it.
            m_Pib = 10;
        }


        #endregion Constructors
        #region Event
        internal event Calcul_Pib_ZoneEventHandler Calcul_DebitMassiqueZone_Event;

        internal delegate void Calcul_Pib_ZoneEventHandler(IMoteur_Calcul_Ventil aCalculVentil);

        #endregion
        #region Method

        /// <summary>
        /// Caches the zone's groups and hall, then subscribes each group's leaks, extract units and
        /// supply units to the flow event. Handlers are only ever added here, never removed, so
        /// each call adds another full set.
        /// </summary>
        public void Load_Data_Ventil(COMETH_Zone aZone)
        {
            m_Groupe_Collection = aZone.Groupe_Collection;
            m_Hall = aZone.Hall;

            // The three arrays are sized and indexed like the group collection, so index i refers
            // to the same group in each of them.
            m_Transparence_Enveloppe_Collection = new COMETH_Transparence_Enveloppe_Collection[m_Groupe_Collection.Count];
            m_Ventil_Specifique_Repris_Collection = new List<IMoteur_Ventil_Specifique_Repris>[m_Groupe_Collection.Count];
            m_Ventil_Specifique_Souffle_Collection = new List<IMoteur_Ventil_Specifique_Souffle>[m_Groupe_Collection.Count];

            for (int i = 0; i < m_Groupe_Collection.Count; i++)
            {
                // Abonnement aux évènements
                foreach (I_COMETH_Transparence_Enveloppe lTransparence_Enveloppe in m_Groupe_Collection[i].Transparence_Enveloppe_Collection)
                {
                    this.Calcul_DebitMassiqueZone_Event += lTransparence_Enveloppe.Calcul_Debit_Massique;
                }

                foreach (IMoteur_Ventil_Specifique_Repris lVentil_Specifique_Repris in m_Groupe_Collection[i].Ventil_Specifique_Repris_Collection)
                {
                    this.Calcul_DebitMassiqueZone_Event += lVentil_Specifique_Repris.Calcul_Debit_Massique;
                }

                foreach (IMoteur_Ventil_Specifique_Souffle lVentil_Specifique_Souffle in m_Groupe_Collection[i].Ventil_Specifique_Souffle_Collection)
                {
                    this.Calcul_DebitMassiqueZone_Event += lVentil_Specifique_Souffle.Calcul_Debit_Massique;
                }

                m_Transparence_Enveloppe_Collection[i] = m_Groupe_Collection[i].Transparence_Enveloppe_Collection;
                m_Ventil_Specifique_Repris_Collection[i] = m_Groupe_Collection[i].Ventil_Specifique_Repris_Collection;
                m_Ventil_Specifique_Souffle_Collection[i] = m_Groupe_Collection[i].Ventil_Specifique_Souffle_Collection;
            }
        }

        #region Interface

        /// <summary>
        /// Calcul de débit de transparence/( Etanchéité) précis des groupes existants sur la zone de calcul 
        /// </summary>
        /// <param name="aPib"></param>
        /// <returns></returns>
        public double Calcul_Debit_Massique_Total(double aPib)
        {
            m_Pib = aPib;
            m_Debit_Massique_Total = 0;
            // The event is raised without a null check, so Load_Data_Ventil must have subscribed
            // at least one handler first.
            Calcul_DebitMassiqueZone_Event(this);
            return m_Debit_Massique_Total;
        }

        /// <summary>
        /// Création des échanges d'air des groupes existants sur la zone de calcul 
        /// </summary>
        /// <param name="aPib"></param>
        public void Remplis_Echange_Air_Collection(double aPib, COMETH_Event_Raiser aCalcul)
        {
            #region Reset collection
            // Removes the hall and group broadcast subscriptions wired on the previous call before
            // the lists are rebuilt; otherwise the exchange objects wired then would stay
            // subscribed.
            if (m_Desabonnements != null)
                foreach (Action lDesabonnement in m_Desabonnements) lDesabonnement();
            m_Desabonnements = new List<Action>();
            foreach (COMETH_Groupe li in m_Groupe_Collection)
            {
                // Each group is detached from both hourly events and reattached below according to
                // the sign of its new balance; removing a handler that is not attached has no
                // effect on a C# event.
                aCalcul.Calcul_GroupesEntrees_Event -= li.Calcul_Horaire_Groupe;
                aCalcul.Calcul_GroupesExtracteurs_Event -= li.Calcul_Horaire_Groupe;
                li.Echange_Air_Souffle.Clear();
                li.Echange_Air_Repris.Clear();
                // Both leak totals restart at 0 because the loop below accumulates into them.
                li.Debit_Air_Neuf = 0;
                li.Debit_Air_Traversant = 0;
            }
            #endregion
            #region Remplis les collection,lance les boucles récursives calcul par groupe h
            foreach (COMETH_Groupe grp in m_Groupe_Collection)
            {
                double lDiffPression_et = 0;
                foreach (I_COMETH_Transparence_Enveloppe i in grp.Transparence_Enveloppe_Collection)
                {
                    double lRho_int = grp.Rho_Int;
                    // The pressure difference is recomputed for each leak, using the same aPib and
                    // the group's interior density.
                    lDiffPression_et = i.Calcul_Diff_Pression(aPib, lRho_int);
                    // Each leak's flow is split by sign: positive values, recorded below as supply
                    // at outdoor conditions, add to Debit_Air_Neuf, and negative ones add to
                    // Debit_Air_Traversant. For example, leaks of +0.03 and -0.01 give 0.03 and
                    // -0.01.
                    grp.Debit_Air_Neuf += Math.Max(i.Calcul_Debit_Massique(lDiffPression_et, lRho_int), 0);
                    grp.Debit_Air_Traversant += Math.Min(i.Calcul_Debit_Massique(lDiffPression_et, lRho_int), 0);
                }

                // After the reset and the sign split, this test and the next one always hold, so
                // every group gets one leak supply entry and one leak extract entry on each call,
                // even when the flow is zero.
                if (grp.Debit_Air_Neuf >= 0)
                {
                    grp.Echange_Air_Souffle.Current.Type_aj = E_Type_Echange_Air.Per_ou_EA;
                    grp.Echange_Air_Souffle.Current.Qmaj = grp.Debit_Air_Neuf;
                    grp.Echange_Air_Souffle.Current.Taj = Climat.Theta_ext.Valeur;
                    grp.Echange_Air_Souffle.Current.Wj = Climat.Wesite.Valeur;
                    grp.Echange_Air_Souffle.MoveNext();
                }

                if (grp.Debit_Air_Traversant <= 0 )
                {
                    grp.Echange_Air_Repris.Current.Type_aj = E_Type_Echange_Air.Per_ou_EA;
                    grp.Echange_Air_Repris.Current.Qmaj = grp.Debit_Air_Traversant;
                    // Air leaving through the leaks carries the group's own air temperature and
                    // final humidity.
                    grp.Echange_Air_Repris.Current.Taj = grp.Croisement_Emetteur_Rc.Rc.Temp_air;
                    grp.Echange_Air_Repris.Current.Wj = grp.Wi_fin;
                    grp.Echange_Air_Repris.MoveNext();
                }


                foreach (IMoteur_Ventil_Specifique_Repris i in grp.Ventil_Specifique_Repris_Collection)
                {
                    // Only extract units with non-positive flow, and below only supply units with
                    // non-negative flow, are recorded, each copying the unit's own exchange
                    // values.
                    if (i.Qm <= 0)
                    {
                        grp.Echange_Air_Repris.Current.Type_aj = E_Type_Echange_Air.Vent_Meca;
                        grp.Echange_Air_Repris.Current.Qmaj = i.Echange_Air.Qmaj;
                        grp.Echange_Air_Repris.Current.Wj = i.Echange_Air.Wj;
                        grp.Echange_Air_Repris.Current.Taj = i.Echange_Air.Taj;
                        grp.Echange_Air_Repris.MoveNext();
                    }
                }


                foreach (IMoteur_Ventil_Specifique_Souffle i in grp.Ventil_Specifique_Souffle_Collection)
                {
                    if (i.Qm >= 0)
                    {
                        grp.Echange_Air_Souffle.Current.Type_aj = E_Type_Echange_Air.Vent_Meca;
                        grp.Echange_Air_Souffle.Current.Qmaj = i.Echange_Air.Qmaj;
                        grp.Echange_Air_Souffle.Current.Wj = i.Echange_Air.Wj;
                        grp.Echange_Air_Souffle.Current.Taj = i.Echange_Air.Taj;
                        grp.Echange_Air_Souffle.MoveNext();
                    }
                }



                // The hall has no balance of its own; every other group's leftover flow is routed
                // to or from it.
                if (!grp.Is_Hall)
                {
                    grp.Debit_Massique_Groupe = 0;
                    foreach (I_COMETH_Transparence_Enveloppe i in grp.Transparence_Enveloppe_Collection)
                    {
                        if (i.Qm < 0)
                        {
                            // Every flow is subtracted, so Debit_Massique_Groupe ends up as minus
                            // the net of all flows. Outgoing flows are scaled with the group's
                            // humidity and incoming ones with the outdoor humidity; with W = 0.01
                            // the factor is 1.01 / (1 + 0.01 × 28.976 / 18) ≈ 0.994.
                            grp.Debit_Massique_Groupe -= i.Qm * (1 + grp.Wi_fin) / (1 + grp.Wi_fin * 28.976 / 18d);
                        }
                        else
                        {
                            grp.Debit_Massique_Groupe -= i.Qm *
                                (1 + Climat.Wesite.Valeur) /
                                    (1 + Climat.Wesite.Valeur * 28.976d / 18);
                        }
                    }

                    foreach (IMoteur_Ventil_Specifique_Repris i in grp.Ventil_Specifique_Repris_Collection)
                    {
                        grp.Debit_Massique_Groupe -= i.Qm * (1 + grp.Wi_fin) / (1 + grp.Wi_fin * 28.976 / 18d);
                    }

                    foreach (IMoteur_Ventil_Specifique_Souffle i in grp.Ventil_Specifique_Souffle_Collection)
                    {
                        grp.Debit_Massique_Groupe -= i.Qm * (1 + Climat.Wesite.Valeur) / (1 + Climat.Wesite.Valeur * 28.976 / 18);
                    }
                    // Meq keeps a copy of the signed balance.
                    grp.Meq = grp.Debit_Massique_Groupe;


                    // A positive balance means the listed flows remove more than they bring in, so
                    // the hall supplies the difference. For example, a net of -0.02 becomes a
                    // supply entry of 0.02 in the group and an extract entry of -0.02 in the hall.
                    // A balance within ±1e-4 creates no exchange, but the group is still
                    // registered on an hourly event, and exactly zero goes to the extractor event.
                    if (grp.Debit_Massique_Groupe > 0)
                    {
                        if (grp.Debit_Massique_Groupe > m_Precision_Solveur)
                        {
                            grp.Echange_Air_Souffle.Current.Type_aj = E_Type_Echange_Air.Autre_Gr;
                            grp.Echange_Air_Souffle.Current.Qmaj = grp.Debit_Massique_Groupe;

                            m_Hall.Echange_Air_Repris.Current.Type_aj = E_Type_Echange_Air.Autre_Gr;
                            m_Hall.Echange_Air_Repris.Current.Qmaj = -grp.Echange_Air_Souffle.Current.Qmaj;
                            m_Hall.Echange_Air_Repris.Current.Taj = grp.Echange_Air_Souffle.Current.Taj;
                            m_Hall.Echange_Air_Repris.Current.Wj = grp.Echange_Air_Souffle.Current.Wj;

                            // The group's supply entry tracks the hall's air temperature and
                            // humidity whenever the hall broadcasts them.
                            m_Hall.Croisement_Emetteur_Rc.Rc.Broadcast_Ti_Event += grp.Echange_Air_Souffle.Current.Get_T_From_Groupe;
                            m_Hall.Bilan_Hydrique.Broadcast_Wi_Event += grp.Echange_Air_Souffle.Current.Get_W_From_Groupe;
                            // Locals capture these exact instances because Current moves on after
                            // MoveNext, and the stored lambda must unsubscribe the same objects on
                            // the next call.
                            var lEchange = grp.Echange_Air_Souffle.Current;
                            var lRc = m_Hall.Croisement_Emetteur_Rc.Rc;
                            var lBilan = m_Hall.Bilan_Hydrique;
                            m_Desabonnements.Add(() => { lRc.Broadcast_Ti_Event -= lEchange.Get_T_From_Groupe; lBilan.Broadcast_Wi_Event -= lEchange.Get_W_From_Groupe; });

                            // Both cursors advance so the next entry written in the hall or the
                            // group does not overwrite this pair.
                            m_Hall.Echange_Air_Repris.MoveNext();
                            grp.Echange_Air_Souffle.MoveNext();
                        }
                        // Groups fed by the hall are run on the entries event, the others on the
                        // extractors event.
                        aCalcul.Calcul_GroupesEntrees_Event += grp.Calcul_Horaire_Groupe;
                    }
                    else
                    {
                        // Mirror case: the group sends its surplus to the hall, and the hall's
                        // supply entry then tracks this group's temperature and humidity.
                        if (grp.Debit_Massique_Groupe < -m_Precision_Solveur)
                        {
                            grp.Echange_Air_Repris.Current.Type_aj = E_Type_Echange_Air.Autre_Gr;
                            grp.Echange_Air_Repris.Current.Qmaj = grp.Debit_Massique_Groupe;
                            grp.Echange_Air_Repris.Current.Taj = grp.Croisement_Emetteur_Rc.Rc.Temp_air;
                            grp.Echange_Air_Repris.Current.Wj = grp.Wi_fin;

                            m_Hall.Echange_Air_Souffle.Current.Type_aj = E_Type_Echange_Air.Autre_Gr;
                            m_Hall.Echange_Air_Souffle.Current.Qmaj = -grp.Echange_Air_Repris.Current.Qmaj;
                            m_Hall.Echange_Air_Souffle.Current.Taj = grp.Echange_Air_Repris.Current.Taj;
                            m_Hall.Echange_Air_Souffle.Current.Wj = grp.Echange_Air_Repris.Current.Wj;


                            grp.Croisement_Emetteur_Rc.Rc.Broadcast_Ti_Event += m_Hall.Echange_Air_Souffle.Current.Get_T_From_Groupe;
                            grp.Bilan_Hydrique.Broadcast_Wi_Event += m_Hall.Echange_Air_Souffle.Current.Get_W_From_Groupe;
                            var lEchange = m_Hall.Echange_Air_Souffle.Current;
                            var lRc = grp.Croisement_Emetteur_Rc.Rc;
                            var lBilan = grp.Bilan_Hydrique;
                            m_Desabonnements.Add(() => { lRc.Broadcast_Ti_Event -= lEchange.Get_T_From_Groupe; lBilan.Broadcast_Wi_Event -= lEchange.Get_W_From_Groupe; });

                            m_Hall.Echange_Air_Souffle.MoveNext();
                            grp.Echange_Air_Repris.MoveNext();
                        }

                        aCalcul.Calcul_GroupesExtracteurs_Event += grp.Calcul_Horaire_Groupe;
                    }
                }
            }
            #endregion
        }

        public COMETH_Groupe_Collection Groupe_Collection { get => m_Groupe_Collection; set => m_Groupe_Collection = value; }

        #endregion Interface

        /// <summary>
        /// Fonction gere le solveur Brent
        /// </summary>
        /// <param name="x"></param>
        /// <returns></returns>
        public double Function_To_Solve(double x)
        {
            // Same computation as Calcul_Debit_Massique_Total; this is the residual the Brent
            // solver drives to zero.
            m_Pib = x;
            m_Debit_Massique_Total = 0;
            Calcul_DebitMassiqueZone_Event(this);
            return m_Debit_Massique_Total;
        }



        public double Calcul_Pib(double aOldPib, COMETH_Event_Raiser aCalcul)
        {
            // The search starts from the previous pressure, and the solution is stored in Pib
            // before the exchanges are rebuilt with it.
            m_Solveur_Zero.xinit = aOldPib;
            COMETH_SolutionSolveur lSolution = m_Solveur_Zero.Solve(this);
            m_Pib = lSolution.Solution;
            Remplis_Echange_Air_Collection(m_Pib, aCalcul);
            return m_Pib;
        }
        #endregion Methods
    }
}
