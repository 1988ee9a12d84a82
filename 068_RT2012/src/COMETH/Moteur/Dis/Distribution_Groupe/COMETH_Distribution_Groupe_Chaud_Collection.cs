/*
 * Rolls a set of heating distributions up to the intergroup level and works out how each served
 * group's share of demand is split. Each element is a plain group distribution, whose regulation
 * serves one group and one emitter, or an air-handling-unit distribution, whose regulation serves
 * a collection of groups through a ventilation unit. The per-group ratios are written into
 * dictionaries keyed by group index and owned by the caller. Calcul_Ratio_Repartition_Surfaciques
 * fills the design ratios that Run later reads, through Calcul_Ratio_Besoins, when the total
 * demand is zero.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;

using RT2012.Extensions.Distribution_Groupe_Chaud;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Extensions.Distribution_Groupe;
using COMETH.Moteur.Bat.Groupe;
using RT2012.Extensions.Distribution_Intergroupe;
using RT2012.Extensions.Emetteur_Froid;
using RT2012.Extensions;

using COMETH.Moteur.Dis.Distribution_CTA;
using COMETH.Moteur.Ven.Ventilation_Mecanique;

namespace COMETH.Moteur.Dis.Distribution_Groupe
{
    [Export(typeof(IMoteur_Distribution_Groupe_Chaud_Collection))]
    [PartCreationPolicy(CreationPolicy.NonShared)]
    class COMETH_Distribution_Groupe_Chaud_Collection : COMETH_Collection_Base<IMoteur_Distribution_Groupe_Chaud>, IMoteur_Distribution_Groupe_Chaud_Collection
    {

        public COMETH_Distribution_Groupe_Chaud_Collection()
            : base()
        {
        }

        /// <summary>
        /// Highest heating set temperature across all elements. The first element seeds the
        /// maximum, so at least one element must be present.
        /// </summary>
        public double Theta_Max_Ch
        {
            get
            {
                double valeur = this[0].Theta_Max_Ch;
                foreach (IMoteur_Distribution_Groupe_Chaud elt in this) valeur = Math.Max(elt.Theta_Max_Ch, valeur);

                return valeur;
            }
        }

        /// <summary>
        /// Initialises each element in collection order.
        /// </summary>
        public void Init()
        {
            foreach (IMoteur_Distribution_Groupe_Chaud elt in this) elt.Init();
        }

        /// <summary>
        /// Writes two ratios per group: a_Rat_Surf_Dess_Gr is the design share and a_Rat_Surf_Gr is
        /// the share used for surface splitting. Entries changed with += or /= must already exist
        /// in a_Rat_Surf_Dess_Gr, because the Dictionary indexer throws KeyNotFoundException on a
        /// missing key.
        /// </summary>
        public void Calcul_Ratio_Repartition_Surfaciques(Dictionary<int, double> a_Rat_Surf_Gr, Dictionary<int, double> a_Rat_Surf_Dess_Gr, double a_Adess)
        {
            foreach (IMoteur_Distribution_Groupe_Chaud elt in this)
            {
                // For a plain group distribution, the emitter's effective area divided by a_Adess
                // is added to the group's design ratio. Several distributions on one group
                // therefore accumulate. For example, emitters of 40 and 60 m² with a_Adess = 200
                // give 0.5.
                if (elt is COMETH_Distribution_Groupe_Chaud)
                    a_Rat_Surf_Dess_Gr[((COMETH_Gestion_Regulation_Chaud)elt.Gestion_Regulation_Chaud).Groupe.Index] += ((COMETH_Gestion_Regulation_Chaud)elt.Gestion_Regulation_Chaud).Emetteur.A_eff / a_Adess;

                else if (elt is COMETH_Distribution_CTA_Chaud)
                {
                    // Groups served by an air-handling unit get a surface ratio of 1 on this first
                    // pass.
                    foreach (COMETH_Groupe grp in ((COMETH_Gestion_Regulation_CTA_Chaud)elt.Gestion_Regulation_Chaud).Groupe_Collection)
                        a_Rat_Surf_Gr[grp.Index] = 1;
                }
            }

            // The second pass runs only after every area contribution has been summed, so each
            // plain group copies its final design ratio.
            foreach (IMoteur_Distribution_Groupe_Chaud elt in this)
            {
                if (elt is COMETH_Distribution_Groupe_Chaud)
                {
                    a_Rat_Surf_Gr[((COMETH_Gestion_Regulation_Chaud)elt.Gestion_Regulation_Chaud).Groupe.Index] = a_Rat_Surf_Dess_Gr[((COMETH_Gestion_Regulation_Chaud)elt.Gestion_Regulation_Chaud).Groupe.Index];
                }

                else if (elt is COMETH_Distribution_CTA_Chaud)
                {
                    // For double-flow units of the first type, each served group's design ratio
                    // becomes its share of the unit's maximum supply airflow. The airflows of the
                    // supply terminals that appear in the group's own collection are summed, then
                    // every group is divided by the unit total. For example, 300 and 100 m³/h give
                    // 0.75 and 0.25. A terminal listed under two groups is counted for both.
                    if ((elt.Gestion_Regulation_Chaud as COMETH_Gestion_Regulation_CTA_Chaud).Ventilation_Mecanique is COMETH_Centrale_Double_Flux_DAC)
                    {
                        Double Somme_Qv = 0;

                        foreach (COMETH_Groupe grp in ((COMETH_Gestion_Regulation_CTA_Chaud)elt.Gestion_Regulation_Chaud).Groupe_Collection)
                        {
                            foreach (IMoteur_Ventil_Specifique_Souffle specif in ((elt.Gestion_Regulation_Chaud as COMETH_Gestion_Regulation_CTA_Chaud).Ventilation_Mecanique as COMETH_Centrale_Double_Flux_DAC).Ventil_Specifique_Soufflage_Collection)
                            {
                                if (grp.Ventil_Specifique_Souffle_Collection.Contains(specif))
                                {
                                    Somme_Qv += specif.Qv_souf_max;
                                    a_Rat_Surf_Dess_Gr[grp.Index] += specif.Qv_souf_max;
                                }
                            }

                        }

                        foreach (COMETH_Groupe grp in ((COMETH_Gestion_Regulation_CTA_Chaud)elt.Gestion_Regulation_Chaud).Groupe_Collection)
                            a_Rat_Surf_Dess_Gr[grp.Index] /= Somme_Qv;
                    }
                    else if (((elt.Gestion_Regulation_Chaud as COMETH_Gestion_Regulation_CTA_Chaud).Ventilation_Mecanique is COMETH_Centrale_Double_Flux_DAV))
                    {
                        Double Somme_Qv = 0;

                        foreach (COMETH_Groupe grp in ((COMETH_Gestion_Regulation_CTA_Chaud)elt.Gestion_Regulation_Chaud).Groupe_Collection)
                        {
                            foreach (IMoteur_Ventil_Specifique_Souffle specif in ((elt.Gestion_Regulation_Chaud as COMETH_Gestion_Regulation_CTA_Chaud).Ventilation_Mecanique as COMETH_Centrale_Double_Flux_DAV).Ventil_Specifique_Soufflage_Collection)
                            {
                                if (grp.Ventil_Specifique_Souffle_Collection.Contains(specif))
                                {
                                    Somme_Qv += (specif as COMETH_Ventil_Specifique_Souffle_DAV).Qv_souf_max;
                                    a_Rat_Surf_Dess_Gr[grp.Index] += (specif as COMETH_Ventil_Specifique_Souffle_DAV).Qv_souf_max;
                                }
                            }

                        }

                        foreach (COMETH_Groupe grp in ((COMETH_Gestion_Regulation_CTA_Chaud)elt.Gestion_Regulation_Chaud).Groupe_Collection)
                            a_Rat_Surf_Dess_Gr[grp.Index] /= Somme_Qv;
                    }
                }
            }

        }

        /// <summary>
        /// Resets the intergroup totals to zero and then rebuilds them from every element. Each
        /// element's network must be calculated before its results are read.
        /// </summary>
        public void Run(IMoteur_Gestion_Regulation_Intergroupe_Chaud a_Ges_Reg_Dis_Intergpe)
        {
            a_Ges_Reg_Dis_Intergpe.Qnom = 0;
            a_Ges_Reg_Dis_Intergpe.Phi_ds_req = 0;
            a_Ges_Reg_Dis_Intergpe.Qresid = 0;
            a_Ges_Reg_Dis_Intergpe.Qtot_Req = 0;
            a_Ges_Reg_Dis_Intergpe.Delta_Fonc = 0;
            a_Ges_Reg_Dis_Intergpe.Theta_Depart = 0;
            a_Ges_Reg_Dis_Intergpe.Mod_pertes = 0;

            foreach (IMoteur_Distribution_Groupe_Chaud elt in this)
            {
                elt.Calcul_Reseau();
                a_Ges_Reg_Dis_Intergpe.Phi_ds_req += elt.Phi_Sys_2nd;
                a_Ges_Reg_Dis_Intergpe.Qnom += elt.Gestion_Regulation_Chaud.Qnom;
                a_Ges_Reg_Dis_Intergpe.Qresid += elt.Gestion_Regulation_Chaud.Q2nd_Resid;
                // The operating flag works as an OR: one element set to 1 is enough.
                if (elt.Gestion_Regulation_Chaud.Delta_Fonc == 1) a_Ges_Reg_Dis_Intergpe.Delta_Fonc = 1;
                // The departure temperature and the loss modulation take the maximum over all
                // elements. Because they start from 0, the result is never below 0.
                a_Ges_Reg_Dis_Intergpe.Theta_Depart = Math.Max(a_Ges_Reg_Dis_Intergpe.Theta_Depart, elt.Gestion_Regulation_Chaud.Theta_Depart_2nd);
                a_Ges_Reg_Dis_Intergpe.Mod_pertes = Math.Max(a_Ges_Reg_Dis_Intergpe.Mod_pertes, elt.Gestion_Regulation_Chaud.Mod_pertes);
                a_Ges_Reg_Dis_Intergpe.Qtot_Req += elt.Gestion_Regulation_Chaud.Qeff;
            }

            // The demand ratios are computed last, after every element has run its network
            // calculation in the loop above.
            Calcul_Ratio_Besoins(a_Ges_Reg_Dis_Intergpe.Rat_Bes_Gr, a_Ges_Reg_Dis_Intergpe.Rat_Surf_Dess_Gr);
        }

        /// <summary>
        /// Splits total demand into per-group shares in a_Rat_Bes_Gr. Every served group is first
        /// set to 0, so entries from earlier calls do not carry over.
        /// </summary>
        private void Calcul_Ratio_Besoins(Dictionary<int, double> a_Rat_Bes_Gr, Dictionary<int, double> a_Rat_Surf_Dess_Gr)
        {
            double Phi_ds_req_tot = 0;
            foreach (IMoteur_Distribution_Groupe_Chaud elt in this)
                Phi_ds_req_tot += elt.Phi_Sys_2nd;

            foreach (IMoteur_Distribution_Groupe_Chaud elt in this)
            {
                if (elt is COMETH_Distribution_Groupe_Chaud)
                    a_Rat_Bes_Gr[((COMETH_Gestion_Regulation_Chaud)elt.Gestion_Regulation_Chaud).Groupe.Index] = 0;

                else if (elt is COMETH_Distribution_CTA_Chaud)
                {
                    foreach (COMETH_Groupe grp in ((COMETH_Gestion_Regulation_CTA_Chaud)elt.Gestion_Regulation_Chaud).Groupe_Collection)
                    {
                        a_Rat_Bes_Gr[grp.Index] = 0;
                    }
                }
            }

            // With positive total demand, a plain group gets its distribution's share of the
            // total. For example, 30 and 10 kW give 0.75 and 0.25, summed per group through +=.
            // Groups behind an air-handling unit instead copy the ratio already held by that
            // unit's regulation.
            if (Phi_ds_req_tot > 0)
            {
                foreach (IMoteur_Distribution_Groupe_Chaud elt in this)
                {
                    if (elt is COMETH_Distribution_Groupe_Chaud)
                        a_Rat_Bes_Gr[((COMETH_Gestion_Regulation_Chaud)elt.Gestion_Regulation_Chaud).Groupe.Index] += elt.Phi_Sys_2nd / Phi_ds_req_tot;
                    else if (elt is COMETH_Distribution_CTA_Chaud)
                    {
                        foreach (COMETH_Groupe grp in ((COMETH_Gestion_Regulation_CTA_Chaud)elt.Gestion_Regulation_Chaud).Groupe_Collection)
                        {
                            a_Rat_Bes_Gr[grp.Index] = ((COMETH_Gestion_Regulation_CTA_Chaud)elt.Gestion_Regulation_Chaud).Rat_Bes_Gr[grp.Index];
                        }
                    }
                }
            }
            else
            {
                foreach (IMoteur_Distribution_Groupe_Chaud elt in this)
                {
                    if (elt is COMETH_Distribution_Groupe_Chaud)
                    {
                        a_Rat_Bes_Gr[((COMETH_Gestion_Regulation_Chaud)elt.Gestion_Regulation_Chaud).Groupe.Index] =
                            a_Rat_Surf_Dess_Gr[((COMETH_Gestion_Regulation_Chaud)elt.Gestion_Regulation_Chaud).Groupe.Index];
                    }
                    else if (elt is COMETH_Distribution_CTA_Chaud)
                    {
                        foreach (COMETH_Groupe grp in ((COMETH_Gestion_Regulation_CTA_Chaud)elt.Gestion_Regulation_Chaud).Groupe_Collection)
                        {
                            a_Rat_Bes_Gr[grp.Index] = a_Rat_Surf_Dess_Gr[grp.Index];
                        }
                    }
                }

            }
        }

    }

}
