/*
 * Combines the cold-side distributions held in this collection (COMETH_Distribution_Groupe_Froid
 * and COMETH_Distribution_CTA_Froid items) into one intergroup regulation object.
 * Calcul_Ratio_Repartition_Surfaciques fills per-group sharing ratios from emitter areas or, for
 * DAC and DAV double-flow units, from supply flows. Run has each distribution compute its network,
 * folds their flows, temperatures and indicators into the intergroup object, then sets per-group
 * need ratios from the demands, falling back to the sharing ratios. The ratio dictionaries are
 * keyed by group Index and updated with indexer reads such as +=, so every served group index must
 * already be a key or the Dictionary throws KeyNotFoundException.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using RT2012.Extensions;
using RT2012.Extensions.Distribution_Groupe_Froid;
using RT2012.Extensions.Distribution_Intergroupe;

using COMETH.Moteur.Dis.Distribution_CTA;
using COMETH.Moteur.Bat.Groupe;
using COMETH.Moteur.Ven.Ventilation_Mecanique;

namespace COMETH.Moteur.Dis.Distribution_Groupe
{
    class COMETH_Distribution_Groupe_Froid_Collection : COMETH_Collection_Base<IMoteur_Distribution_Groupe_Froid>, IMoteur_Distribution_Groupe_Froid_Collection
    {
        #region Constructeurs

        public COMETH_Distribution_Groupe_Froid_Collection() { }

        #endregion

        #region Accesseurs Publics

        public double Theta_Min_Fr
        {
            get
            {
                // Starts from element 0, so the collection must hold at least one distribution.
                // Math.Max keeps the highest value, not the lowest: groups at 5, 7 and 6 give 7.
                double Theta_Min_Fr = this[0].Theta_Min_Fr;
                foreach (IMoteur_Distribution_Groupe_Froid Distribution_Groupe in this)
                    Theta_Min_Fr = Math.Max(Distribution_Groupe.Theta_Min_Fr, Theta_Min_Fr);
                return Theta_Min_Fr;
            }
        }

        #endregion

        #region Methodes Publiques

        public void Init()
        {
            foreach (IMoteur_Distribution_Groupe_Froid Distribution_Groupe in this)
                Distribution_Groupe.Init();
        }

        /// <summary>
        /// Makes two passes. The first adds each plain group's emitter A_eff / a_Adess into
        /// a_Rat_Surf_Dess_Gr and marks every group served by a CTA distribution with 1 in
        /// a_Rat_Surf_Gr. The second copies plain-group ratios into a_Rat_Surf_Gr and turns CTA
        /// groups' ratios into supply-flow shares.
        /// </summary>
        public void Calcul_Ratio_Repartition_Surfaciques(Dictionary<int, double> a_Rat_Surf_Gr,
                                                              Dictionary<int, double> a_Rat_Surf_Dess_Gr,
                                                              double a_Adess)
        {
            foreach (IMoteur_Distribution_Groupe_Froid Distribution_Groupe in this)
            {
                // += adds to whatever the caller left in the dictionary, so it should start at
                // zero. Two distributions on the same group index add their areas together.
                if (Distribution_Groupe is COMETH_Distribution_Groupe_Froid)
                    a_Rat_Surf_Dess_Gr[((COMETH_Gestion_Regulation_Groupe_Froid)Distribution_Groupe.Gestion_Regulation_Froid).Groupe.Index] += ((COMETH_Gestion_Regulation_Groupe_Froid)Distribution_Groupe.Gestion_Regulation_Froid).Emetteur.A_eff / a_Adess;
                else if (Distribution_Groupe is COMETH_Distribution_CTA_Froid)
                {
                    foreach (COMETH_Groupe Groupe in ((COMETH_Gestion_Regulation_CTA_Froid)Distribution_Groupe.Gestion_Regulation_Froid).Groupe_Collection)
                        a_Rat_Surf_Gr[Groupe.Index] = 1;
                }
            }

            foreach (IMoteur_Distribution_Groupe_Froid Distribution_Groupe in this)
            {
                if (Distribution_Groupe is COMETH_Distribution_Groupe_Froid)
                {
                    // Overwrites the first pass's value, so a_Rat_Surf_Gr ends up holding the same
                    // area ratio as a_Rat_Surf_Dess_Gr for plain groups.
                    a_Rat_Surf_Gr[((COMETH_Gestion_Regulation_Groupe_Froid)Distribution_Groupe.Gestion_Regulation_Froid).Groupe.Index] = a_Rat_Surf_Dess_Gr[((COMETH_Gestion_Regulation_Groupe_Froid)Distribution_Groupe.Gestion_Regulation_Froid).Groupe.Index];
                }
                else if (Distribution_Groupe is COMETH_Distribution_CTA_Froid)
                {
                    // Only DAC and DAV centrals are handled. Any other ventilation leaves these
                    // groups' a_Rat_Surf_Dess_Gr entries untouched.
                    if ((((COMETH_Gestion_Regulation_CTA_Froid)Distribution_Groupe.Gestion_Regulation_Froid)).Ventilation_Mecanique is COMETH_Centrale_Double_Flux_DAC)
                    {
                        double Debit_Total_Distribue = 0;
                        foreach (COMETH_Groupe Gr in ((COMETH_Gestion_Regulation_CTA_Froid)Distribution_Groupe.Gestion_Regulation_Froid).Groupe_Collection) // On divise le ratio par le debit
                        {
                            foreach (IMoteur_Ventil_Specifique_Souffle Vent_Spec_Souf in ((COMETH_Centrale_Double_Flux_DAC)((COMETH_Gestion_Regulation_CTA_Froid)Distribution_Groupe.Gestion_Regulation_Froid).Ventilation_Mecanique).Ventil_Specifique_Soufflage_Collection)
                            {
                                // A supply unit counts only if it belongs both to this central and
                                // to the group. Its Qv_souf_max feeds both the group's sum and the
                                // central's total.
                                if (Gr.Ventil_Specifique_Souffle_Collection.Contains(Vent_Spec_Souf))
                                {
                                    Debit_Total_Distribue += Vent_Spec_Souf.Qv_souf_max;
                                    a_Rat_Surf_Dess_Gr[Gr.Index] += Vent_Spec_Souf.Qv_souf_max; ;
                                }
                            }
                        }

                        // Normalises each served group by the central's total flow. Starting from
                        // zero, group A with units of 2 and 3 and group B with one of 5 give a
                        // total of 10, so A gets 0.5 and B gets 0.5.
                        foreach (COMETH_Groupe Gr in ((COMETH_Gestion_Regulation_CTA_Froid)Distribution_Groupe.Gestion_Regulation_Froid).Groupe_Collection)
                            a_Rat_Surf_Dess_Gr[Gr.Index] /= Debit_Total_Distribue;
                    }

                    else if ((((COMETH_Gestion_Regulation_CTA_Froid)Distribution_Groupe.Gestion_Regulation_Froid)).Ventilation_Mecanique is COMETH_Centrale_Double_Flux_DAV)
                    {
                        // Same flow weighting as the DAC branch, except each unit is cast to
                        // COMETH_Ventil_Specifique_Souffle_DAV to read Qv_souf_max.
                        double Debit_Total_Distribue = 0;
                        foreach (COMETH_Groupe Gr in ((COMETH_Gestion_Regulation_CTA_Froid)Distribution_Groupe.Gestion_Regulation_Froid).Groupe_Collection) // On divise le ratio par le debit
                        {
                            foreach (IMoteur_Ventil_Specifique_Souffle Vent_Spec_Souf in ((COMETH_Centrale_Double_Flux_DAV)((COMETH_Gestion_Regulation_CTA_Froid)Distribution_Groupe.Gestion_Regulation_Froid).Ventilation_Mecanique).Ventil_Specifique_Soufflage_Collection)
                            {
                                if (Gr.Ventil_Specifique_Souffle_Collection.Contains(Vent_Spec_Souf))
                                {
                                    Debit_Total_Distribue += ((COMETH_Ventil_Specifique_Souffle_DAV)Vent_Spec_Souf).Qv_souf_max;
                                    a_Rat_Surf_Dess_Gr[Gr.Index] += ((COMETH_Ventil_Specifique_Souffle_DAV)Vent_Spec_Souf).Qv_souf_max; ;
                                }
                            }
                        }

                        foreach (COMETH_Groupe Gr in ((COMETH_Gestion_Regulation_CTA_Froid)Distribution_Groupe.Gestion_Regulation_Froid).Groupe_Collection)
                            a_Rat_Surf_Dess_Gr[Gr.Index] /= Debit_Total_Distribue;
                    }
                }
            }
        }

        /// <summary>
        /// Resets the aggregates first because every later line accumulates into them. Each
        /// distribution's Calcul_Reseau must run before its Phi_Sys_2nd and regulation values are
        /// read.
        /// </summary>
        public void Run(IMoteur_Gestion_Regulation_Intergroupe a_Ges_Reg_Dis_Intergpe)
        {
            a_Ges_Reg_Dis_Intergpe.Qnom = 0;
            a_Ges_Reg_Dis_Intergpe.Phi_ds_req = 0;
            a_Ges_Reg_Dis_Intergpe.Qresid = 0;
            a_Ges_Reg_Dis_Intergpe.Qtot_Req = 0;
            a_Ges_Reg_Dis_Intergpe.Delta_Fonc = 0;
            // 30 acts as the ceiling for the Math.Min below. With departures of 7 and 12, the
            // result is 7. With no distribution below 30, the result stays 30.
            a_Ges_Reg_Dis_Intergpe.Theta_Depart = 30;
            a_Ges_Reg_Dis_Intergpe.Mod_pertes = 0;
            foreach (IMoteur_Distribution_Groupe_Froid Distribution_Groupe in this)
            {
                Distribution_Groupe.Calcul_Reseau();
                a_Ges_Reg_Dis_Intergpe.Phi_ds_req += Distribution_Groupe.Phi_Sys_2nd;
                a_Ges_Reg_Dis_Intergpe.Qnom += Distribution_Groupe.Gestion_Regulation_Froid.Qnom;
                a_Ges_Reg_Dis_Intergpe.Qresid += Distribution_Groupe.Gestion_Regulation_Froid.Q2nd_Resid;
                // Delta_Fonc becomes 1 as soon as any one distribution reports 1. Mod_pertes takes
                // the largest, while Qnom, Qresid, Qeff and Phi_Sys_2nd are summed.
                if (Distribution_Groupe.Gestion_Regulation_Froid.Delta_Fonc == 1) a_Ges_Reg_Dis_Intergpe.Delta_Fonc = 1;
                a_Ges_Reg_Dis_Intergpe.Theta_Depart = Math.Min(a_Ges_Reg_Dis_Intergpe.Theta_Depart, Distribution_Groupe.Gestion_Regulation_Froid.Theta_Depart_2nd);
                a_Ges_Reg_Dis_Intergpe.Mod_pertes = Math.Max(a_Ges_Reg_Dis_Intergpe.Mod_pertes, Distribution_Groupe.Gestion_Regulation_Froid.Mod_pertes);
                a_Ges_Reg_Dis_Intergpe.Qtot_Req += Distribution_Groupe.Gestion_Regulation_Froid.Qeff;
            }
            // Reads the intergroup's Rat_Surf_Dess_Gr as it stands, so that dictionary must
            // already hold sharing ratios for the fallback branch.
            Calcul_Ratio_Besoins(a_Ges_Reg_Dis_Intergpe.Rat_Bes_Gr, a_Ges_Reg_Dis_Intergpe.Rat_Surf_Dess_Gr);
        }

        #endregion

        #region Méthodes Privées

        /// <summary>
        /// Needs each distribution's Phi_Sys_2nd from the current Run. Every served group is zeroed
        /// before the ratios are set.
        /// </summary>
        private void Calcul_Ratio_Besoins(Dictionary<int, double> a_Rat_Bes_Gr,
                                          Dictionary<int, double> a_Rat_Surf_Dess_Gr)
        {
            double Phi_ds_req_glob = 0;
            foreach (IMoteur_Distribution_Groupe_Froid Distribution_Groupe in this)
                Phi_ds_req_glob += Distribution_Groupe.Phi_Sys_2nd;

            // Init
            foreach (IMoteur_Distribution_Groupe_Froid Distribution_Groupe in this)
            {
                if (Distribution_Groupe is COMETH_Distribution_Groupe_Froid)
                    a_Rat_Bes_Gr[((COMETH_Gestion_Regulation_Groupe_Froid)Distribution_Groupe.Gestion_Regulation_Froid).Groupe.Index] = 0;
                else if (Distribution_Groupe is COMETH_Distribution_CTA_Froid)
                {
                    foreach (COMETH_Groupe Groupe in ((COMETH_Gestion_Regulation_CTA_Froid)Distribution_Groupe.Gestion_Regulation_Froid).Groupe_Collection)
                    {
                        a_Rat_Bes_Gr[Groupe.Index] = 0;
                    }
                }
            }

            // Only a negative total uses demand shares. Plain groups at −3 and −9 give a total of
            // −12 and shares of 0.25 and 0.75, since both signs cancel. A total of zero or more
            // uses the stored sharing ratios, which also avoids dividing by zero.
            if (Phi_ds_req_glob < 0)
            {
                foreach (IMoteur_Distribution_Groupe_Froid Distribution_Groupe in this)
                {
                    if (Distribution_Groupe is COMETH_Distribution_Groupe_Froid)
                        a_Rat_Bes_Gr[((COMETH_Gestion_Regulation_Groupe_Froid)Distribution_Groupe.Gestion_Regulation_Froid).Groupe.Index] += Distribution_Groupe.Phi_Sys_2nd / Phi_ds_req_glob;
                    else if (Distribution_Groupe is COMETH_Distribution_CTA_Froid)
                    {
                        foreach (COMETH_Groupe Groupe in ((COMETH_Gestion_Regulation_CTA_Froid)Distribution_Groupe.Gestion_Regulation_Froid).Groupe_Collection)
                        {
                            // CTA groups take the ratio their own regulation object computed
                            // rather than Phi_Sys_2nd / Phi_ds_req_glob.
                            a_Rat_Bes_Gr[Groupe.Index] = ((COMETH_Gestion_Regulation_CTA_Froid)Distribution_Groupe.Gestion_Regulation_Froid).Rat_Bes_Gr[Groupe.Index];
                        }
                    }
                }
            }

            else
            {
                foreach (IMoteur_Distribution_Groupe_Froid Distribution_Groupe in this)
                {
                    if (Distribution_Groupe is COMETH_Distribution_Groupe_Froid)
                        a_Rat_Bes_Gr[((COMETH_Gestion_Regulation_Groupe_Froid)Distribution_Groupe.Gestion_Regulation_Froid).Groupe.Index] = a_Rat_Surf_Dess_Gr[((COMETH_Gestion_Regulation_Groupe_Froid)Distribution_Groupe.Gestion_Regulation_Froid).Groupe.Index];
                    else if (Distribution_Groupe is COMETH_Distribution_CTA_Froid)
                    {
                        foreach (COMETH_Groupe Groupe in ((COMETH_Gestion_Regulation_CTA_Froid)Distribution_Groupe.Gestion_Regulation_Froid).Groupe_Collection)
                        {
                            a_Rat_Bes_Gr[Groupe.Index] = a_Rat_Surf_Dess_Gr[Groupe.Index];
                        }
                    }
                }
            }

        }

        #endregion

    }
}
