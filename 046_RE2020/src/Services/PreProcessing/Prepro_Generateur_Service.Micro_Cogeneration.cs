/*
 * Builds the simulation-side micro-cogeneration generator record from an input micro-cogenerator
 * description. It copies identifiers and priorities, maps the fuel to a generator type, an energy
 * carrier and a PCSI ratio, then derives powers, efficiencies, auxiliary consumption, minimum
 * power, standby losses and return-temperature corrections. Most derived values depend on a
 * status: default status uses a fixed value or formula, declared applies a penalty bounded by a
 * reference, justified applies a smaller penalty, and certified is taken unchanged. Order matters,
 * because PthCHP and PthChpSup must exist before CorrectionSup0 is computed. RendThChp, RendElChp
 * and PwAuxChp must be set before the branches without a burner copy them.
 */
namespace RE2020.Services.PreProcessing
{
    using System;

    using Core;

    internal partial class Prepro_Generateur_Service
    {
        /// <summary>
        /// Returns a newly built record; the only exception thrown here is for a Condensation value
        /// that is neither yes nor no, and every other missing case leaves fields at the record's
        /// initial values.
        /// </summary>
        private NORBEMEX_Data_Generateur CreateMicroCogenerationChp(RT_Data_Generateur_Micro_Cogenerateur microCoGenerationChp)
        {
            var data_MicroCogenerationChp = new COMETH_Data_MicroCogenerationChp();
            data_MicroCogenerationChp.Index = microCoGenerationChp.Index;
            data_MicroCogenerationChp.Name = microCoGenerationChp.Name;
            data_MicroCogenerationChp.Rdim = microCoGenerationChp.Rdim;
            // These bounds are fixed here and are not read from the input.
            data_MicroCogenerationChp.Theta_max_av_IGen = 1000.0;
            data_MicroCogenerationChp.Theta_min_av_IGen = -273.0;

            data_MicroCogenerationChp.Id_Saisonnier_ECS = microCoGenerationChp.Id_Saisonnier_ECS;
            // GazNaturel maps to the gas type, and FioulDomestique and GPL both map to the fioul
            // type. Every other fuel, including all three wood fuels, falls into the biomass type.
            if (microCoGenerationChp.Combustible == E_Combustible.GazNaturel)
            {
                data_MicroCogenerationChp.Id_type = E_Generateur.Systeme_cogeneration_gaz;
            }
            else if (microCoGenerationChp.Combustible == E_Combustible.FioulDomestique
                || microCoGenerationChp.Combustible == E_Combustible.GPL)
            {
                data_MicroCogenerationChp.Id_type = E_Generateur.Systeme_cogeneration_fioul;
            }
            else
            {
                data_MicroCogenerationChp.Id_type = E_Generateur.Systeme_cogeneration_biomasse;
            }

            data_MicroCogenerationChp.Id_Fl_Aval = E_Id_Fluide.Eau;
            data_MicroCogenerationChp.Idpriorite_Ch = microCoGenerationChp.Idpriorite_Ch;
            data_MicroCogenerationChp.Idpriorite_Ecs = microCoGenerationChp.Idpriorite_Ecs;
            // This cast between two enum types keeps the underlying integer, so both enums must
            // list their members with matching values.
            data_MicroCogenerationChp.Id_Fou_Gen = (RT_Types_Fonctionnements_Generateur)microCoGenerationChp.Id_Fou_Gen;
            // Convert.ToBoolean on an enum converts its underlying value, so the result is true
            // for any nonzero value of AppointBruleur.
            data_MicroCogenerationChp.AppointBruleur = Convert.ToBoolean(microCoGenerationChp.AppointBruleur);

            // Calcul des autres paramètres à partir des paramètres de caractérisation de la
            // veleur de référence et des Rendement thermique et électrique et rapport combustible nécéssaire
            // L'ordre de calcul est assez important car certains résultats interviennent dans des calculs ultérieurs.

            RT_Oui_Non Condensation = microCoGenerationChp.Condensation;

            // The carrier and PCSI are chosen separately from the type above; GPL gets the gas
            // carrier but the fioul generator type. A fuel outside these six cases leaves
            // Id_En_Gen and PCSI untouched.
            switch (microCoGenerationChp.Combustible)
            {
                case E_Combustible.GazNaturel:
                    data_MicroCogenerationChp.Id_En_Gen = E_Id_En_Gen.Gaz;
                    data_MicroCogenerationChp.PCSI = 1.11;
                    break;
                case E_Combustible.GPL:
                    data_MicroCogenerationChp.Id_En_Gen = E_Id_En_Gen.Gaz;
                    data_MicroCogenerationChp.PCSI = 1.09;
                    break;
                case E_Combustible.FioulDomestique:
                    data_MicroCogenerationChp.Id_En_Gen = E_Id_En_Gen.Fioul;
                    data_MicroCogenerationChp.PCSI = 1.07;
                    break;
                case E_Combustible.BoisGranules:
                    data_MicroCogenerationChp.Id_En_Gen = E_Id_En_Gen.Bois;
                    data_MicroCogenerationChp.PCSI = 1.30;
                    break;
                case E_Combustible.BoisBuches:
                    data_MicroCogenerationChp.Id_En_Gen = E_Id_En_Gen.Bois;
                    data_MicroCogenerationChp.PCSI = 1.30;
                    break;
                case E_Combustible.BoisPlaquettes:
                    data_MicroCogenerationChp.Id_En_Gen = E_Id_En_Gen.Bois;
                    data_MicroCogenerationChp.PCSI = 1.30;
                    break;
            }

            //  ---Calcul des puissances---
            data_MicroCogenerationChp.PthCHP = microCoGenerationChp.Pth_Chp100_Sup0;

            // With a supplementary burner, nominal and supplementary powers come from the 100 %
            // supplementary rating. Without one, both come from the module-only rating, so
            // PthChpSup equals PthCHP.
            if (RT_Oui_Non.Oui == microCoGenerationChp.AppointBruleur)
            {// Chaudière à ajout d'air
                data_MicroCogenerationChp.Pn_Gen = microCoGenerationChp.Pth_Chp100_Sup100 * 1000.0;
                data_MicroCogenerationChp.PthChpSup = microCoGenerationChp.Pth_Chp100_Sup100;
            }
            else
            {
                // Module micro-cogénération autonome
                data_MicroCogenerationChp.Pn_Gen = microCoGenerationChp.Pth_Chp100_Sup0 * 1000.0;
                data_MicroCogenerationChp.PthChpSup = data_MicroCogenerationChp.PthCHP;
            }

            Condensation = microCoGenerationChp.Condensation;

            data_MicroCogenerationChp.Statut_chp100sup100 = microCoGenerationChp.Statut_chp100sup100;
            data_MicroCogenerationChp.Statut_chp100sup0 = microCoGenerationChp.Statut_chp100sup0;
            data_MicroCogenerationChp.Statut_Pth_chp_min = microCoGenerationChp.Statut_Pth_chp_min;
            data_MicroCogenerationChp.Statut_Phi_th_stab_30 = microCoGenerationChp.Statut_Phi_th_stab_30;
            data_MicroCogenerationChp.Statut_Pw_aux_veille = microCoGenerationChp.Statut_Pw_aux_veille;

           
            // This is the share of the supplementary-mode power delivered by the module alone. For
            // example, Sup0 = 1 and Sup100 = 4 give 0.25, while no burner always gives 1. A
            // PthChpSup of 0 produces infinity or NaN in double arithmetic rather than an
            // exception.
            double CorrectionSup0 = data_MicroCogenerationChp.PthCHP / data_MicroCogenerationChp.PthChpSup;
            //  ---Calcul de rendements---
            double RendThChpEco = 0;
            double RendElectChpEco = 0;
            double RendThChp100Sup0 = 0;
            double RendElecChp100Sup0 = 0;
            // This fixed efficiency is assigned to the burner's share of the power in the blended
            // efficiency below.
            double RendIndefiniChaudAjoutAir = 90.0;

            // These are the reference efficiencies for each engine type. Any other TypeCHP leaves
            // both at 0, which makes the default-status efficiencies 0.
            switch (microCoGenerationChp.TypeCHP)
            {
                case E_TypesCHP.MoteurCombustionInterne:
                    RendThChp100Sup0 = 66;
                    RendElecChp100Sup0 = 24;
                    break;

                case E_TypesCHP.MicroTurbine:
                    RendThChp100Sup0 = 66;
                    RendElecChp100Sup0 = 24;
                    break;

                case E_TypesCHP.MoteurStirling:
                    RendThChp100Sup0 = 80;
                    RendElecChp100Sup0 = 15;
                    break;
            }

            // With default status, the result is 80 % of the type reference. Declared values are
            // cut to 80 % and then capped by the unreduced type reference. Justified values are
            // cut to 90 %, and certified values are used unchanged.
            switch (microCoGenerationChp.Statut_chp100sup0)
            {
                case E_Statut_chp100sup0.Valeur_par_defaut:
                    data_MicroCogenerationChp.RendThChp = 0.8 * RendThChp100Sup0;
                    data_MicroCogenerationChp.RendElChp = 0.8 * RendElecChp100Sup0;
                    break;

                case E_Statut_chp100sup0.Valeur_declaree:
                    data_MicroCogenerationChp.RendThChp = Math.Min(RendThChp100Sup0, microCoGenerationChp.Rend_Th_Chp100_Sup0 * 0.8);
                    data_MicroCogenerationChp.RendElChp = Math.Min(RendElecChp100Sup0, microCoGenerationChp.Rend_El_Chp100_Sup0 * 0.8);
                    break;

                case E_Statut_chp100sup0.Valeur_justifiee:
                    data_MicroCogenerationChp.RendThChp = microCoGenerationChp.Rend_Th_Chp100_Sup0 * 0.9;
                    data_MicroCogenerationChp.RendElChp = microCoGenerationChp.Rend_El_Chp100_Sup0 * 0.9;
                    break;

                case E_Statut_chp100sup0.Valeur_certifiee:
                    data_MicroCogenerationChp.RendThChp = microCoGenerationChp.Rend_Th_Chp100_Sup0;
                    data_MicroCogenerationChp.RendElChp = microCoGenerationChp.Rend_El_Chp100_Sup0;
                    break;
            }

            //Rendements thermiques et électriques en mode chaudière à ajout d'air
            if (microCoGenerationChp.AppointBruleur == RT_Oui_Non.Oui)
            {
                // This is a harmonic blend of module and burner efficiencies weighted by
                // CorrectionSup0. For example, 0.25 with a reference of 66 gives 1 / (0.25/66 +
                // 0.75/90) = 82.5.
                RendThChpEco = 1 / ((CorrectionSup0 / RendThChp100Sup0) + (1 - CorrectionSup0) / RendIndefiniChaudAjoutAir);

                // Electricity comes only from the module share, scaled by the blended thermal
                // efficiency. Continuing the example, 24 × 0.25 × 82.5 / 66 = 7.5.
                RendElectChpEco = RendElecChp100Sup0 * CorrectionSup0 * RendThChpEco / RendThChp100Sup0;

                // This uses the same status scheme as the module-only efficiencies, but it is
                // driven by Statut_chp100sup100 and starts from the blended values above.
                switch (microCoGenerationChp.Statut_chp100sup100)
                {
                    case E_Statut_chp100sup100.Valeur_par_defaut:
                        data_MicroCogenerationChp.RendThChpSup = 0.8 * RendThChpEco;
                        data_MicroCogenerationChp.RendElChpSup = 0.8 * RendElectChpEco;
                        break;

                    case E_Statut_chp100sup100.Valeur_declaree:
                        data_MicroCogenerationChp.RendThChpSup = Math.Min(RendThChpEco, microCoGenerationChp.Rend_Th_Chp100_Sup100 * 0.8);
                        data_MicroCogenerationChp.RendElChpSup = Math.Min(RendElectChpEco, microCoGenerationChp.Rend_El_Chp100_Sup100 * 0.8);
                        break;

                    case E_Statut_chp100sup100.Valeur_justifiee:
                        data_MicroCogenerationChp.RendThChpSup = microCoGenerationChp.Rend_Th_Chp100_Sup100 * 0.9;
                        data_MicroCogenerationChp.RendElChpSup = microCoGenerationChp.Rend_El_Chp100_Sup100 * 0.9;
                        break;

                    case E_Statut_chp100sup100.Valeur_certifiee:
                        data_MicroCogenerationChp.RendThChpSup = microCoGenerationChp.Rend_Th_Chp100_Sup100;
                        data_MicroCogenerationChp.RendElChpSup = microCoGenerationChp.Rend_El_Chp100_Sup100;
                        break;
                }
            }
            else
            {
                // Without a burner, supplementary-mode efficiencies equal the module ones, which
                // is why the switch on Statut_chp100sup0 must run first.
                data_MicroCogenerationChp.RendThChpSup = data_MicroCogenerationChp.RendThChp;
                data_MicroCogenerationChp.RendElChpSup = data_MicroCogenerationChp.RendElChp;
            }

            // This power law gives the reference auxiliary consumption. For example, Pth = 10
            // gives 0.045 × 10^0.48 ≈ 0.136, and the default status then multiplies it by 1.2 to
            // give about 0.163.
            double RendThFumee100Sup0 = 0.045 * Math.Pow(microCoGenerationChp.Pth_Chp100_Sup0, 0.48);
            double RendThFumee100Sup100 = 0.045 * Math.Pow(microCoGenerationChp.Pth_Chp100_Sup100, 0.48);

            //  ---Calcul des autres paramètres du module---

            //  ---Calcul de la consommation électrique de fonctionnement en mode marche---
            switch (microCoGenerationChp.Statut_chp100sup0)
            {
                case E_Statut_chp100sup0.Valeur_par_defaut:
                    data_MicroCogenerationChp.PwAuxChp = 1.2 * RendThFumee100Sup0;
                    break;

                case E_Statut_chp100sup0.Valeur_declaree:
                    // The declared consumption is raised by 20 % and never falls below the
                    // unpenalised formula value.
                    data_MicroCogenerationChp.PwAuxChp = Math.Max(RendThFumee100Sup0, microCoGenerationChp.PwAux_Chp100_Sup0 * 1.2);
                    break;

                case E_Statut_chp100sup0.Valeur_justifiee:
                    // Justified auxiliary consumption carries a 10 % penalty, mirroring the 90 %
                    // factor on justified efficiencies.
                    data_MicroCogenerationChp.PwAuxChp = microCoGenerationChp.PwAux_Chp100_Sup0 * 1.1;
                    break;

                case E_Statut_chp100sup0.Valeur_certifiee:
                    data_MicroCogenerationChp.PwAuxChp = microCoGenerationChp.PwAux_Chp100_Sup0;
                    break;
            }

            if (microCoGenerationChp.AppointBruleur == RT_Oui_Non.Oui)
            {
                switch (microCoGenerationChp.Statut_chp100sup100)
                {
                    case E_Statut_chp100sup100.Valeur_par_defaut:
                        data_MicroCogenerationChp.PwAuxChpSup = 1.2 * RendThFumee100Sup100;
                        break;

                    case E_Statut_chp100sup100.Valeur_declaree:
                        data_MicroCogenerationChp.PwAuxChpSup = Math.Max(RendThFumee100Sup100, microCoGenerationChp.PwAux_Chp100_Sup100 * 1.2);
                        break;

                    case E_Statut_chp100sup100.Valeur_justifiee:
                        data_MicroCogenerationChp.PwAuxChpSup = microCoGenerationChp.PwAux_Chp100_Sup100 * 1.1;
                        break;

                    case E_Statut_chp100sup100.Valeur_certifiee:
                        data_MicroCogenerationChp.PwAuxChpSup = microCoGenerationChp.PwAux_Chp100_Sup100;
                        break;
                }
            }
            else
            {
                // Without a burner, the supplementary-mode consumption equals the module value
                // computed just above.
                data_MicroCogenerationChp.PwAuxChpSup = data_MicroCogenerationChp.PwAuxChp;
            }

            //  ---Puissance thermique minimale de fonctionnement---

            if (microCoGenerationChp.Statut_Pth_chp_min == E_Statut_Pth_chp_min.Valeur_par_defaut)
            {
                // The default minimum is 60 % of the module power; for example, 5 gives 3.
                data_MicroCogenerationChp.PthCHPmin = 0.6 * data_MicroCogenerationChp.PthCHP;
            }
            else
            {
                data_MicroCogenerationChp.PthCHPmin = microCoGenerationChp.Pth_Chpmin;
            }

            //  ---Pertes thermiques par stabulation---

            if (microCoGenerationChp.Statut_Phi_th_stab_30 == E_Statut_Phi_th_stab_30.Valeur_par_defaut)
            {
                // Any AppointBruleur value other than Non takes this branch, not only Oui. The
                // formula reduces to 42.5 × P^0.6; for example, P = 10 gives about 169. A power of
                // 0 yields 0/0, which is NaN.
                if (microCoGenerationChp.AppointBruleur != RT_Oui_Non.Non)
                    // Pertes stabulation plus élevées dans le cas d'une chaudière à ajout d'air car module de plus grande puissance
                    data_MicroCogenerationChp.PhiStab = 42.5 * microCoGenerationChp.Pth_Chp100_Sup100 / Math.Pow(microCoGenerationChp.Pth_Chp100_Sup100, 0.4);
                else
                    data_MicroCogenerationChp.PhiStab = 42.5 * microCoGenerationChp.Pth_Chp100_Sup0 / Math.Pow(microCoGenerationChp.Pth_Chp100_Sup0, 0.4);
            }
            else
            {
                // Any non-default status copies the input loss directly, with no penalty factor.
                data_MicroCogenerationChp.PhiStab = microCoGenerationChp.PhiStab;
            }

            //  ---Consommation en mode veille---
            if (microCoGenerationChp.Statut_Pw_aux_veille == E_Statut_Pw_aux_veille.Valeur_par_defaut)
            {
                // The default standby consumption is a constant that does not depend on the
                // module's size.
                data_MicroCogenerationChp.PwAuxVeille = 15.0;
            }
            else
            {
                data_MicroCogenerationChp.PwAuxVeille = microCoGenerationChp.PwAuxVeille;
            }

            //  ---Calcul de la correction en fonction de la température de retour

            if (RT_Oui_Non.Oui == Condensation)
            {
                // The condensing case uses a larger thermal correction coefficient and lower
                // reference return temperatures than the non-condensing case. Electrical
                // efficiency is not corrected in either case.
                data_MicroCogenerationChp.CoefCorrRendementTh = 0.20;
                data_MicroCogenerationChp.CoefCorrRendementElec = 0;
                data_MicroCogenerationChp.ThetaAvalRefChp = 35;
                data_MicroCogenerationChp.ThetaAvalRefChpSup = 50;
            }
            else if (RT_Oui_Non.Non == Condensation)
            {
                data_MicroCogenerationChp.CoefCorrRendementTh = 0.04;
                data_MicroCogenerationChp.CoefCorrRendementElec = 0;
                data_MicroCogenerationChp.ThetaAvalRefChp = 53.50;
                data_MicroCogenerationChp.ThetaAvalRefChpSup = 70;
            }
            else
            {
                // Condensation has only two accepted values, so an undefined enum value stops
                // preprocessing here instead of producing a generator without correction data.
                throw new InputDataException("Micro_Cogenerateur: la valeur du paramètre Condensation n'est pas valide. " +
                    "Condensation ne peut prendre comme valeur que 0 ou 1. ");
            }

            // Fpa is set to the same constant for every micro-cogenerator, whatever its type or
            // fuel.
            data_MicroCogenerationChp.Fpa = 0.3;

            return data_MicroCogenerationChp;
        }
    }
}
