/*
 * Aggregates the heating secondary distributions that feed one intergroup network. It initialises
 * each distribution, splits floor area or supply airflow into per-group ratios, runs each network
 * calculation and folds the results into the intergroup regulation object. Plain group
 * distributions are keyed by their regulation's single Groupe.Index, while CTA distributions
 * spread over every group in their regulation's Groupe_Collection. When no group needs heat, Run
 * falls back on the intergroup object's Rat_Surf_Dess_Gr as the demand split. A Dictionary needs
 * an existing key for += and for reads, so those dictionaries must already hold an entry for every
 * group reached.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace RE2020.Core.Engine
{
    /// <summary>
    /// Liste des Distribution_Groupe_Chaud
    /// </summary>
    internal class COMETH_Distribution_Groupe_Chaud_Collection : COMETH_Collection_Base<IMoteur_Distribution_Groupe_Chaud>, IMoteur_Distribution_Groupe_Chaud_Collection
    {

        /// <summary>
        /// Constructeur par défaut
        /// </summary>

        public COMETH_Distribution_Groupe_Chaud_Collection() : base()
        {

        }

        /// <summary>
        /// Max temp départ secondaire chaud
        /// </summary>
        public double Theta_Max_Ch
        {
            get
            {
                // Seeds the maximum from the first element, so the collection must hold at least
                // one distribution. The loop revisits that element harmlessly and keeps the
                // highest secondary flow temperature, e.g. 55, 70 and 45 give 70.
                double res = this[0].Theta_Max_Ch;
                foreach (IMoteur_Distribution_Groupe_Chaud _item in this)
                {
                    res = Math.Max(_item.Theta_Max_Ch, res);
                }
                return res;
            }
        }


        /// <summary>
        /// Init
        /// </summary>
        public void Init()
        {
            foreach (IMoteur_Distribution_Groupe_Chaud _reseau in this)
            {
                _reseau.Init();
            }
        }



        /// <summary>
        /// Works in two passes. The first gathers area shares for plain groups and gives CTA groups
        /// a surface ratio of 1. The second copies the area shares into a_Rat_Surf_Gr and adds
        /// airflow shares for CTA groups into a_Rat_Surf_Dess_Gr. Finishing the first pass before
        /// copying means that several distributions on one group index have all added their share
        /// first.
        /// </summary>
        public void Calcul_Ratio_Repartition_Surfaciques(Dictionary<int, double> a_Rat_Surf_Gr, Dictionary<int, double> a_Rat_Surf_Dess_Gr, double a_Adess)
        {
            foreach (IMoteur_Distribution_Groupe_Chaud _diss_gr in this)
            {
                if (_diss_gr is COMETH_Distribution_Groupe_Chaud)
                {
                    // Area share of this emitter in the total a_Adess, e.g. 30 out of 120 adds
                    // 0.25. The += lets two distributions on the same group sum their shares.
                    a_Rat_Surf_Dess_Gr[((COMETH_Gestion_Regulation_Chaud)_diss_gr.Gestion_Regulation_Chaud).Groupe.Index] +=
                        ((COMETH_Gestion_Regulation_Chaud)_diss_gr.Gestion_Regulation_Chaud).Emetteur.A_eff /
                        a_Adess;
                }
                else if (_diss_gr is COMETH_Distribution_CTA_Chaud)
                {
                    foreach (COMETH_Groupe _gr in ((COMETH_Gestion_Regulation_CTA_Chaud)_diss_gr.Gestion_Regulation_Chaud).Groupe_Collection)
                    {
                        // CTA-served groups get a full surface ratio, whatever their airflow
                        // share.
                        a_Rat_Surf_Gr[_gr.Index] = 1;
                    }
                }
            }

            foreach (IMoteur_Distribution_Groupe_Chaud _diss_gr in this)
            {
                if (_diss_gr is COMETH_Distribution_Groupe_Chaud)
                {
                    a_Rat_Surf_Gr[((COMETH_Gestion_Regulation_Chaud)_diss_gr.Gestion_Regulation_Chaud).Groupe.Index] =
                        a_Rat_Surf_Dess_Gr[((COMETH_Gestion_Regulation_Chaud)_diss_gr.Gestion_Regulation_Chaud).Groupe.Index];
                }
                else if (_diss_gr is COMETH_Distribution_CTA_Chaud)
                {
                    IMoteur_Ventilation_Mecanique _vmc = (_diss_gr.Gestion_Regulation_Chaud as COMETH_Gestion_Regulation_CTA_Chaud).Ventilation_Mecanique;

                    List<IMoteur_Ventil_Specifique_Souffle> _vspe_souf = new List<IMoteur_Ventil_Specifique_Souffle>();
                    // Only the double-flow VMC and the DAC/DAV double-flow units produce airflow
                    // shares. With any other ventilation, these groups' entries in
                    // a_Rat_Surf_Dess_Gr are left as they are.
                    if (_vmc is COMETH_VMC_Double_Flux)
                    {
                        double _qv_tot = 0;
                        foreach (COMETH_Groupe _gr in ((COMETH_Gestion_Regulation_CTA_Chaud)_diss_gr.Gestion_Regulation_Chaud).Groupe_Collection)
                        {
                            _vspe_souf = (_vmc as COMETH_VMC_Double_Flux).Ventil_Specifique_Soufflage_Collection;

                            foreach (IMoteur_Ventil_Specifique_Souffle _vsp in _vspe_souf)
                            {
                                // A supply unit counts for a group only if that group lists it.
                                // Each group therefore sums the maximum supply flow of its own
                                // units, and the same flows go into the CTA-wide total.
                                if (_gr.Ventil_Specifique_Souffle_Collection.Contains(_vsp))
                                {
                                    _qv_tot += _vsp.Qv_souf_max;
                                    a_Rat_Surf_Dess_Gr[_gr.Index] += _vsp.Qv_souf_max;
                                }
                            }
                        }

                        // Normalises by the total over all groups of this CTA, e.g. flows of 200
                        // and 300 become 0.4 and 0.6. Entries are added to rather than reset, so a
                        // value already present in a group's entry is part of its result.
                        foreach (COMETH_Groupe _gr in ((COMETH_Gestion_Regulation_CTA_Chaud)_diss_gr.Gestion_Regulation_Chaud).Groupe_Collection)
                        {
                            a_Rat_Surf_Dess_Gr[_gr.Index] = a_Rat_Surf_Dess_Gr[_gr.Index] / _qv_tot;
                        }

                    }
                    else if (_vmc is COMETH_Centrale_Double_Flux_DAC || _vmc is COMETH_Centrale_Double_Flux_DAV)
                    {
                        double _qv_tot = 0;
                        foreach (COMETH_Groupe _gr in ((COMETH_Gestion_Regulation_CTA_Chaud)_diss_gr.Gestion_Regulation_Chaud).Groupe_Collection)
                        {
                            // DAC and DAV units expose their supply units the same way; this
                            // branch only picks which type the list is read from.
                            if (_vmc is COMETH_Centrale_Double_Flux_DAC)
                            {
                                _vspe_souf = (_vmc as COMETH_Centrale_Double_Flux_DAC).Ventil_Specifique_Soufflage_Collection;
                            }
                            else if (_vmc is COMETH_Centrale_Double_Flux_DAV)
                            {
                                _vspe_souf = (_vmc as COMETH_Centrale_Double_Flux_DAV).Ventil_Specifique_Soufflage_Collection;
                            }

                            foreach (IMoteur_Ventil_Specifique_Souffle _vsp in _vspe_souf)
                            {
                                if (_gr.Ventil_Specifique_Souffle_Collection.Contains(_vsp))
                                {
                                    // For both DAC and DAV units, flows are read through the DAV
                                    // supply-unit type.
                                    _qv_tot += (_vsp as COMETH_Ventil_Specifique_Souffle_DAV).Qv_souf_max;
                                    a_Rat_Surf_Dess_Gr[_gr.Index] += (_vsp as COMETH_Ventil_Specifique_Souffle_DAV).Qv_souf_max;

                                }
                            }
                        }

                        foreach (COMETH_Groupe _gr in ((COMETH_Gestion_Regulation_CTA_Chaud)_diss_gr.Gestion_Regulation_Chaud).Groupe_Collection)
                        {
                            a_Rat_Surf_Dess_Gr[_gr.Index] = a_Rat_Surf_Dess_Gr[_gr.Index] / _qv_tot;
                        }
                    }


                }
            }
        }

        /// <summary>
        /// Run
        /// </summary>
        public void Run(IMoteur_Gestion_Regulation_Intergroupe_Chaud a_Ges_Reg_Dis_Intergpe)
        {
            //Entrées pour renseigner les calculs d'End_Dis par intergroupes
            a_Ges_Reg_Dis_Intergpe.Qnom = 0;
            // These resets make each call start from zero instead of adding to the previous run.
            // Theta_Depart and Mod_pertes start at 0 because they are then raised with Math.Max.
            a_Ges_Reg_Dis_Intergpe.Phi_ds_req = 0;
            a_Ges_Reg_Dis_Intergpe.Qresid = 0;
            a_Ges_Reg_Dis_Intergpe.Qtot_Req = 0;
            a_Ges_Reg_Dis_Intergpe.Delta_Fonc = 0;
            a_Ges_Reg_Dis_Intergpe.Theta_Depart = 0;
            a_Ges_Reg_Dis_Intergpe.Mod_pertes = 0;

            // Pertes dans les différents réseaux de distribution
            foreach (IMoteur_Distribution_Groupe_Chaud _distrib_groupe in this)
            {
                // Each network must be computed before its Phi_Sys_2nd and its regulation outputs
                // are read just below.
                _distrib_groupe.Calcul_Reseau();

                //Qnom : Gérer au niveau de la gestion de régulation
                a_Ges_Reg_Dis_Intergpe.Phi_ds_req += _distrib_groupe.Phi_Sys_2nd;
                a_Ges_Reg_Dis_Intergpe.Qnom += _distrib_groupe.Gestion_Regulation_Chaud.Qnom;
                a_Ges_Reg_Dis_Intergpe.Qresid += _distrib_groupe.Gestion_Regulation_Chaud.Q2nd_Resid;

                // Delta_Fonc works as an any-group flag: it becomes 1 as soon as one regulation
                // reports 1 and does not return to 0 within the run.
                if (_distrib_groupe.Gestion_Regulation_Chaud.Delta_Fonc == 1)
                {
                    a_Ges_Reg_Dis_Intergpe.Delta_Fonc = 1;
                }

                // V4 - 31/05/17 - La température de départ du réseau intergroupes est la plus chaude des groupes connectés
                a_Ges_Reg_Dis_Intergpe.Theta_Depart = Math.Max(a_Ges_Reg_Dis_Intergpe.Theta_Depart, _distrib_groupe.Gestion_Regulation_Chaud.Theta_Depart_2nd);


                // Keeps the largest loss modulation among the groups, e.g. 0 and 1 give 1.
                a_Ges_Reg_Dis_Intergpe.Mod_pertes = Math.Max(a_Ges_Reg_Dis_Intergpe.Mod_pertes, _distrib_groupe.Gestion_Regulation_Chaud.Mod_pertes);

                // Qtot_Req : Besoin en chauffage
                a_Ges_Reg_Dis_Intergpe.Qtot_Req += _distrib_groupe.Gestion_Regulation_Chaud.Qeff;
            }

            // Runs after the loop because the demand split needs every Phi_Sys_2nd already
            // computed.
            Calcul_Ratio_Besoins(a_Ges_Reg_Dis_Intergpe.Rat_Bes_Gr, a_Ges_Reg_Dis_Intergpe.Rat_Surf_Dess_Gr);
        }


        /// <summary>
        /// Ratio besoin
        /// </summary>
        /// <param name="a_Rat_Bes_Gr"></param>
        /// <param name="a_Rat_Surf_Dess_Gr"></param>
        private void Calcul_Ratio_Besoins(Dictionary<int, double> a_Rat_Bes_Gr, Dictionary<int, double> a_Rat_Surf_Dess_Gr)
        {
            // Total secondary demand, used as the denominator for the plain-group shares.
            double _phi_2nd_nec_tot = 0;
            foreach (IMoteur_Distribution_Groupe_Chaud _diss_gr in this)
            {
                _phi_2nd_nec_tot += _diss_gr.Phi_Sys_2nd;
            }

            foreach (IMoteur_Distribution_Groupe_Chaud _dist_chaud in this)
            {
                if (_dist_chaud is COMETH_Distribution_Groupe_Chaud)
                {
                    // All group entries are zeroed first so that the plain-group branch below can
                    // accumulate with += when several distributions share one group index.
                    a_Rat_Bes_Gr[((COMETH_Gestion_Regulation_Chaud)_dist_chaud.Gestion_Regulation_Chaud).Groupe.Index] = 0;
                }
                else if (_dist_chaud is COMETH_Distribution_CTA_Chaud)
                {
                    foreach (COMETH_Groupe _gr in ((COMETH_Gestion_Regulation_CTA_Chaud)_dist_chaud.Gestion_Regulation_Chaud).Groupe_Collection)
                    {
                        a_Rat_Bes_Gr[_gr.Index] = 0;
                    }
                }
            }

            // With a positive total, each plain group gets its share of the demand, e.g. demands
            // of 3 and 1 give 0.75 and 0.25.
            if (_phi_2nd_nec_tot > 0)
            {
                foreach (IMoteur_Distribution_Groupe_Chaud _dist_chaud in this)
                {
                    if (_dist_chaud is COMETH_Distribution_Groupe_Chaud)
                    {
                        a_Rat_Bes_Gr[((COMETH_Gestion_Regulation_Chaud)_dist_chaud.Gestion_Regulation_Chaud).Groupe.Index] +=
                            _dist_chaud.Phi_Sys_2nd / _phi_2nd_nec_tot;
                    }
                    else if (_dist_chaud is COMETH_Distribution_CTA_Chaud)
                    {
                        foreach (COMETH_Groupe _gr in ((COMETH_Gestion_Regulation_CTA_Chaud)_dist_chaud.Gestion_Regulation_Chaud).Groupe_Collection)
                        {
                            // CTA groups copy the split already held in the CTA regulation's own
                            // Rat_Bes_Gr rather than taking a share of the total.
                            a_Rat_Bes_Gr[_gr.Index] =
                                (_dist_chaud.Gestion_Regulation_Chaud as COMETH_Gestion_Regulation_CTA_Chaud).Rat_Bes_Gr[_gr.Index];
                        }
                    }
                }
            }
            //Si pas de besoins => besoins nuls pour tous les groupes => répartir proportionel à l'occupation
            else
            {
                // A zero or negative total falls back to the surface and airflow ratios, so every
                // group still gets a split.
                foreach (IMoteur_Distribution_Groupe_Chaud _dist_chaud in this)
                {
                    if (_dist_chaud is COMETH_Distribution_Groupe_Chaud)
                    {
                        a_Rat_Bes_Gr[((COMETH_Gestion_Regulation_Chaud)_dist_chaud.Gestion_Regulation_Chaud).Groupe.Index] =
                            a_Rat_Surf_Dess_Gr[((COMETH_Gestion_Regulation_Chaud)_dist_chaud.Gestion_Regulation_Chaud).Groupe.Index];
                    }
                    else if (_dist_chaud is COMETH_Distribution_CTA_Chaud)
                    {
                        foreach (COMETH_Groupe _gr in ((COMETH_Gestion_Regulation_CTA_Chaud)_dist_chaud.Gestion_Regulation_Chaud).Groupe_Collection)
                        {
                            a_Rat_Bes_Gr[_gr.Index] = a_Rat_Surf_Dess_Gr[_gr.Index];
                        }
                    }
                }
            }

        }



    }
}
