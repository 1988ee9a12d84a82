/*
 * Turns one micro-cogeneration input record into the engine's micro-cogeneration generator object,
 * filling in identity, fuel type, powers, efficiencies, auxiliary power and reference
 * temperatures. Each value is copied, computed by a fixed formula, or picked by the input's status
 * field: a default, a declared value scaled by a factor, or a measured value used unchanged. The
 * AppointBruleur flag decides whether the second operating point (the Sup fields) gets its own
 * values or copies the first point's results. For that reason the first-point fields must be set
 * before those copies run.
 */
using System;

using RE2020.Entree.Gen;
using RE2020.Extensions;

using COMETH.Data.Entree.Gen.Data_Generateur;
using RE2020.Extensions.Enums;

using Ex = System.Math; 

namespace RE2020.Prepro_RT
{
    internal partial class Prepro_Generateur_Service
    {
        /// <summary>
        /// Returns the filled object typed as NORBEMEX_Data_Generateur. The input record is only
        /// read, never written.
        /// </summary>
        private NORBEMEX_Data_Generateur CreateMicroCogenerationChp(RT_Data_Generateur_Micro_Cogenerateur microCoGenerationChp)
        {
            // Output object. All assignments go to microCogenerationChp, while reads from
            // microCoGenerationChp (capital G) come from the input. A few reads (PthCHP,
            // RendThChp, PwAuxChp) reuse values already written to the output.
            COMETH_Data_MicroCogenerationChp microCogenerationChp = new COMETH_Data_MicroCogenerationChp();
            // Remplissage des paramètres COMETH_Data_Generateur
            microCogenerationChp.Index = microCoGenerationChp.Index;
            microCogenerationChp.Name = microCoGenerationChp.Name;
            microCogenerationChp.Rdim = microCoGenerationChp.Rdim;
            microCogenerationChp.Theta_max_av_IGen = 1000;
            microCogenerationChp.Theta_min_av_IGen = -273;
            // Natural gas gets its own type, propane and butane share the GPL type, and every
            // other fuel falls to the fioul type.
            if (microCoGenerationChp.Combustible == E_Combustible.Gaz_naturel) microCogenerationChp.Id_type = E_Generateur.Micro_cogen_gaz_naturel;
            else if (microCoGenerationChp.Combustible == E_Combustible.Gaz_propane || microCoGenerationChp.Combustible == E_Combustible.Gaz_butane) microCogenerationChp.Id_type = E_Generateur.Micro_cogen_GPL;
            else microCogenerationChp.Id_type = E_Generateur.Micro_cogen_fioul;
            microCogenerationChp.Id_Fl_Aval = E_Id_Fluide.Eau_glycolee;
            microCogenerationChp.Idpriorite_Ch = microCoGenerationChp.Idpriorite_Ch;
            microCogenerationChp.Idpriorite_Ecs = microCoGenerationChp.Idpriorite_Ecs;
            microCogenerationChp.Id_Fou_Gen = microCoGenerationChp.Id_Fou_Gen;
            // Convert.ToBoolean on an enum converts its underlying value, so any nonzero value
            // gives true.
            microCogenerationChp.AppointBruleur = Convert.ToBoolean(microCoGenerationChp.AppointBruleur);
            // A fuel without a case here leaves Id_En_Gen and PCSI unset. Both fioul grades and
            // Charbon share the same fioul identifier and PCSI of 1.3.
            switch (microCoGenerationChp.Combustible)
            {
                case E_Combustible.Gaz_naturel:
                    microCogenerationChp.Id_En_Gen = E_Id_En_Gen.Gaz_Naturel;
                    microCogenerationChp.PCSI = 1.11;
                    break;
                case E_Combustible.Gaz_propane:
                    microCogenerationChp.Id_En_Gen = E_Id_En_Gen.GPL;
                    microCogenerationChp.PCSI = 1.09;
                    break;
                case E_Combustible.Gaz_butane:
                    microCogenerationChp.Id_En_Gen = E_Id_En_Gen.GPL;
                    microCogenerationChp.PCSI = 1.07;
                    break;
                case E_Combustible.Fioul_domestique:
                    microCogenerationChp.Id_En_Gen = E_Id_En_Gen.Fioul;
                    microCogenerationChp.PCSI = 1.3;
                    break;
                case E_Combustible.Fioul_lourd:
                    microCogenerationChp.Id_En_Gen = E_Id_En_Gen.Fioul;
                    microCogenerationChp.PCSI = 1.3;
                    break;
                case E_Combustible.Charbon:
                    microCogenerationChp.Id_En_Gen = E_Id_En_Gen.Fioul;
                    microCogenerationChp.PCSI = 1.3;
                    break;
            }
            // PthCHP is the power without burner and is also the numerator of PchRatio further
            // down.
            microCogenerationChp.PthCHP = microCoGenerationChp.Pth_Chp100_Sup0;
            // With the burner, the nominal power and the second point use the Sup100 power. Pn_Gen
            // is the input power times 1000, e.g. 5 gives 5000.
            if (RT_Oui_Non.Oui == microCoGenerationChp.AppointBruleur)
            {
                microCogenerationChp.Pn_Gen = microCoGenerationChp.Pth_Chp100_Sup100 * 1000;
                microCogenerationChp.PthChpSup = microCoGenerationChp.Pth_Chp100_Sup100;
            }
            else
            {
                // Without the burner both points use the Sup0 power, so PchRatio is exactly 1
                // whenever that power is nonzero.
                microCogenerationChp.Pn_Gen = microCoGenerationChp.Pth_Chp100_Sup0 * 1000;
                microCogenerationChp.PthChpSup = microCogenerationChp.PthCHP;
            }
            // Condensation is kept aside and only checked at the end, where any value other than
            // Oui or Non throws.
            RT_Oui_Non Calcule_RendCond = microCoGenerationChp.Condensation;
            // Status fields are copied through to the output. The switches below read them from
            // the input, not from these copies.
            microCogenerationChp.Statut_chp100sup100 = microCoGenerationChp.Statut_chp100sup100;
            microCogenerationChp.Statut_chp100sup0 = microCoGenerationChp.Statut_chp100sup0;
            microCogenerationChp.Statut_Pth_chp_min = microCoGenerationChp.Statut_Pth_chp_min;
            microCogenerationChp.Statut_Phi_th_stab_30 = microCoGenerationChp.Statut_Phi_th_stab_30;
            microCogenerationChp.Statut_Pw_aux_veille = microCoGenerationChp.Statut_Pw_aux_veille;
            // Share of the second-point power delivered without the burner, e.g. PthCHP 5 over
            // PthChpSup 20 gives 0.25.
            double PchRatio = microCogenerationChp.PthCHP / microCogenerationChp.PthChpSup;
            double RdTh = 0;
            double RdEl = 0;
            double rdTh = 0;
            double rdEl = 0;
            double Cond_Th = 90;
            // Reference thermal and electrical efficiencies per technology. MAC and fuel cell
            // share 66 and 24. A TypeCHP matching no case leaves both at 0.
            switch (microCoGenerationChp.TypeCHP)
            {
                case E_TypesCHP.MCHP_MAC:
                    RdTh = 66;
                    RdEl = 24;
                    break;
                case E_TypesCHP.MCHP_pile_combustible:
                    RdTh = 66;
                    RdEl = 24;
                    break;
                case E_TypesCHP.MCHP_machine_à_cycle_de_Stirling:
                    RdTh = 80;
                    RdEl = 15;
                    break;
            }
            // Default takes 80% of the reference values. NF_EN_50465 takes the declared value
            // times 0.8, capped at the reference: declared 70 gives min(66, 56) = 56. Certificat
            // takes 90% of the declared value, and a site measurement is used unchanged. A status
            // matching no case leaves both fields unset.
            switch (microCoGenerationChp.Statut_chp100sup0)
            {
                case E_Statut_chp100sup0.Valeur_par_défaut:
                    microCogenerationChp.RendThChp = 0.80 * RdTh;
                    microCogenerationChp.RendElChp = 0.80 * RdEl;
                    break;
                case E_Statut_chp100sup0.Valeur_renseignée_NF_EN_50465:
                    microCogenerationChp.RendThChp = Ex.Min(RdTh, microCoGenerationChp.Rend_Th_Chp100_Sup0 * 0.8);
                    microCogenerationChp.RendElChp = Ex.Min(RdEl, microCoGenerationChp.Rend_El_Chp100_Sup0 * 0.8);
                    break;
                case E_Statut_chp100sup0.Valeur_renseignée_Certificat:
                    microCogenerationChp.RendThChp = microCoGenerationChp.Rend_Th_Chp100_Sup0 * 0.9;
                    microCogenerationChp.RendElChp = microCoGenerationChp.Rend_El_Chp100_Sup0 * 0.9;
                    break;
                case E_Statut_chp100sup0.Valeur_mesurée_sur_chantier:
                    microCogenerationChp.RendThChp = microCoGenerationChp.Rend_Th_Chp100_Sup0;
                    microCogenerationChp.RendElChp = microCoGenerationChp.Rend_El_Chp100_Sup0;
                    break;
            }

            if (microCoGenerationChp.AppointBruleur == RT_Oui_Non.Oui)
            {
                // Thermal efficiency of the second point is a harmonic blend of RdTh and Cond_Th
                // weighted by PchRatio. For MAC with PchRatio 0.25: 1/(0.25/66 + 0.75/90) = 82.5.
                // Then rdEl = 24 × 0.25 × 82.5/66 = 7.5.
                rdTh = 1 / (PchRatio / RdTh + (1 - PchRatio) / Cond_Th);
                rdEl = RdEl * PchRatio * rdTh / RdTh;
                // Same four status rules as the first point, applied to rdTh, rdEl and the Sup100
                // inputs.
                switch (microCoGenerationChp.Statut_chp100sup100)
                {
                    case E_Statut_chp100sup100.Valeur_par_défaut:
                        microCogenerationChp.RendThChpSup = 0.80 * rdTh;
                        microCogenerationChp.RendElChpSup = 0.80 * rdEl;
                        break;
                    case E_Statut_chp100sup100.Valeur_renseignée_NF_EN_50465:
                        microCogenerationChp.RendThChpSup = Ex.Min(rdTh, microCoGenerationChp.Rend_Th_Chp100_Sup100 * 0.8);
                        microCogenerationChp.RendElChpSup = Ex.Min(rdEl, microCoGenerationChp.Rend_El_Chp100_Sup100 * 0.8);
                        break;
                    case E_Statut_chp100sup100.Valeur_renseignée_Certificat:
                        microCogenerationChp.RendThChpSup = microCoGenerationChp.Rend_Th_Chp100_Sup100 * 0.9;
                        microCogenerationChp.RendElChpSup = microCoGenerationChp.Rend_El_Chp100_Sup100 * 0.9;
                        break;
                    case E_Statut_chp100sup100.Valeur_mesurée_sur_chantier:
                        microCogenerationChp.RendThChpSup = microCoGenerationChp.Rend_Th_Chp100_Sup100;
                        microCogenerationChp.RendElChpSup = microCoGenerationChp.Rend_El_Chp100_Sup100;
                        break;
                }
            }
            else
            {
                // Copies the first-point results, so the Sup0 efficiency switch above must have
                // run first.
                microCogenerationChp.RendThChpSup = microCogenerationChp.RendThChp;
                microCogenerationChp.RendElChpSup = microCogenerationChp.RendElChp;
            }

            // Reference auxiliary power grows with thermal power to the 0.48. Power 1 gives 0.045,
            // and the default rule then yields 1.2 × 0.045 = 0.054.
            double PwAuxChp_REP = 0.045 * Ex.Pow(microCoGenerationChp.Pth_Chp100_Sup0, 0.48);
            double PwAuxChpSup_REP = 0.045 * Ex.Pow(microCoGenerationChp.Pth_Chp100_Sup100, 0.48);

            // The auxiliary power rules follow the efficiency rules but push the other way.
            // Default raises the reference by 20%, NF_EN_50465 takes the larger of the reference
            // and declared × 1.2, Certificat adds 10%, and a measurement is used unchanged.
            switch (microCoGenerationChp.Statut_chp100sup0)
            {
                case E_Statut_chp100sup0.Valeur_par_défaut:
                    microCogenerationChp.PwAuxChp = 1.2 * PwAuxChp_REP;

                    break;
                case E_Statut_chp100sup0.Valeur_renseignée_NF_EN_50465:
                    microCogenerationChp.PwAuxChp = Ex.Max(PwAuxChp_REP, microCoGenerationChp.PwAux_Chp100_Sup0 * 1.2);

                    break;
                case E_Statut_chp100sup0.Valeur_renseignée_Certificat:
                    microCogenerationChp.PwAuxChp = microCoGenerationChp.PwAux_Chp100_Sup0 * 1.1;

                    break;
                case E_Statut_chp100sup0.Valeur_mesurée_sur_chantier:
                    microCogenerationChp.PwAuxChp = microCoGenerationChp.PwAux_Chp100_Sup0;

                    break;
            }

            if (microCoGenerationChp.AppointBruleur == RT_Oui_Non.Oui)
            {
                // Second-point auxiliary power follows the same four rules, using the Sup100
                // reference and inputs.
                switch (microCoGenerationChp.Statut_chp100sup100)
                {
                    case E_Statut_chp100sup100.Valeur_par_défaut:
                        microCogenerationChp.PwAuxChpSup = 1.2 * PwAuxChpSup_REP;
                        break;
                    case E_Statut_chp100sup100.Valeur_renseignée_NF_EN_50465:
                        microCogenerationChp.PwAuxChpSup = Ex.Max(PwAuxChpSup_REP, microCoGenerationChp.PwAux_Chp100_Sup100 * 1.2);
                        break;
                    case E_Statut_chp100sup100.Valeur_renseignée_Certificat:
                        microCogenerationChp.PwAuxChpSup = microCoGenerationChp.PwAux_Chp100_Sup100 * 1.1;
                        break;
                    case E_Statut_chp100sup100.Valeur_mesurée_sur_chantier:
                        microCogenerationChp.PwAuxChpSup = microCoGenerationChp.PwAux_Chp100_Sup100;
                        break;
                }
            }
            else
            {
                // Reuses PwAuxChp, which the switch above must already have set.
                microCogenerationChp.PwAuxChpSup = microCogenerationChp.PwAuxChp;
            }
            // Default minimum power is 60% of PthCHP, e.g. 5 gives 3. Otherwise the input's
            // Pth_Chpmin is used.
            if (microCoGenerationChp.Statut_Pth_chp_min == E_Statut_Pth_chp_min.Valeur_par_defaut)
            {
                microCogenerationChp.PthCHPmin = 0.6 * microCogenerationChp.PthCHP;
            }
            else microCogenerationChp.PthCHPmin = microCoGenerationChp.Pth_Chpmin;

            // 42.5 × P / P^0.4 equals 42.5 × P^0.6, so power 1 gives 42.5. P is the Sup0 power
            // only when AppointBruleur is Non, and the Sup100 power otherwise.
            if (microCoGenerationChp.Statut_Phi_th_stab_30 == E_Statut_Phi_th_stab_30.Valeur_par_défaut)
            {
                if (microCoGenerationChp.AppointBruleur == RT_Oui_Non.Non)
                {
                    microCogenerationChp.PhiStab = (42.5 * microCoGenerationChp.Pth_Chp100_Sup0) / Ex.Pow(microCoGenerationChp.Pth_Chp100_Sup0, 0.4);
                }
                else
                {
                    microCogenerationChp.PhiStab = (42.5 * microCoGenerationChp.Pth_Chp100_Sup100) / Ex.Pow(microCoGenerationChp.Pth_Chp100_Sup100, 0.4);
                }
            }
            else microCogenerationChp.PhiStab = microCoGenerationChp.PhiStab;
            // Default standby auxiliary power is the constant 15. Otherwise the input value is
            // copied.
            if (microCoGenerationChp.Statut_Pw_aux_veille == E_Statut_Pw_aux_veille.Valeur_par_defaut)
            {
                microCogenerationChp.PwAuxVeille = 15;
            }
            else microCogenerationChp.PwAuxVeille = microCoGenerationChp.PwAuxVeille;
            // Condensing units get thermal correction 0.2 with reference temperatures 35 and 50.
            // Non-condensing units get 0.04 with 53.5 and 70. Electrical correction is 0 in both
            // cases.
            if (RT_Oui_Non.Oui == Calcule_RendCond)
            {
                microCogenerationChp.CoefCorrRendementTh = 0.2;
                microCogenerationChp.CoefCorrRendementElec = 0;
                microCogenerationChp.ThetaAvalRefChp = 35;
                microCogenerationChp.ThetaAvalRefChpSup = 50;
            }
            else if (Calcule_RendCond == RT_Oui_Non.Non)
            {
                microCogenerationChp.CoefCorrRendementTh = 0.04;
                microCogenerationChp.CoefCorrRendementElec = 0;
                microCogenerationChp.ThetaAvalRefChp = 53.5;
                microCogenerationChp.ThetaAvalRefChpSup = 70;
            }
            else throw new InputDataException("Micro_Cogenerateur: la valeur du paramètre Condensation n'est pas valide. Condensation ne peut prendre comme valeur que 0 ou 1. ");
            // Fpa is fixed at 0.3 whatever the input.
            microCogenerationChp.Fpa = 0.3;
            return microCogenerationChp;
        }
    }
}
