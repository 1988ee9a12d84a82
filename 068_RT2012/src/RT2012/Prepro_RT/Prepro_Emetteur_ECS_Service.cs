/*
 * Converts an RT domestic hot water emitter description into the COMETH_Data_Emetteur_ECS used by
 * the simulation. Convert_Data_Emetteur_ECS checks the simplified-mode shares, sets the fixture
 * gains via Init and computes the emission correction. It then builds an hourly generation on/off
 * index and feeds areas, counts and typology data into a fresh Prepro_Besoin_ECS. Finally it runs
 * that object's Init and volume calculation in that order and copies V40_h, the correction and the
 * area into the result. The gain fields persist between calls on the same instance.
 */
using System;
using RT2012.Entree.Emi;
using RT2012.Extensions;
using RT2012.Typologie;
using COMETH;

namespace RT2012.Prepro_RT
{
    internal class Prepro_Emetteur_ECS_Service
    {
        private double m_corr_em_e_gr;
        private double m_corr_app_e_gr;
        private double m_rat_douches_bains;
        /// <summary>
        /// When app_ecs is outside 1 to 4 this keeps its previous value, zero on a fresh instance,
        /// because the switch in Init has no default.
        /// </summary>
        private double m_gain_app_e;
        private double m_gain_em_e_melangeurs;
        private double m_gain_em_e_mitigeur_thermo;
        private double m_gain_em_e_temporisateur;
        private double m_corr_e_gr;

        public Prepro_Emetteur_ECS_Service(int dureeSimu)
        {

            this.DureeSimu = dureeSimu;
        }

        /// <summary>
        /// Hour count that sizes both the Prepro_Besoin_ECS profile and Index_generation_ecs.
        /// aInd_Vac and the typology's ah must have at least this many entries.
        /// </summary>
        public int DureeSimu { get; private set; }

        private void Init(Typologie_Base aTypologie, int app_ecs)
        {
            m_rat_douches_bains = aTypologie.Get_Rat_Douche_Bain();
            m_gain_em_e_melangeurs = 0.0;
            m_gain_em_e_mitigeur_thermo = 0.05;
            m_gain_em_e_temporisateur = 0.07;
            // app_ecs values 1 to 4 give gains of 0.05, 0.025, 0 and -0.025. With a positive
            // shower/bath ratio, the negative gain pushes the fixture factor above 1.
            switch (app_ecs)
            {
                case 1:
                    m_gain_app_e = 0.05;
                    break;
                case 2:
                    m_gain_app_e = 0.025;
                    break;
                case 3:
                    m_gain_app_e = 0.0;
                    break;
                case 4:
                    m_gain_app_e = -0.025;
                    break;
            }
        }

        internal COMETH_Data_Emetteur_ECS Convert_Data_Emetteur_ECS(RT_Data_Emetteur_ECS a_RT_Data_Emetteur_ECS,
            Typologie_Base aTypologie, RT_Usage aUsage, double[] aInd_Vac, double a_Agr_em_e, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {

            COMETH_Data_Emetteur_ECS data_Em_ECS = new COMETH_Data_Emetteur_ECS();
            Prepro_Besoin_ECS besoin_ECS = new Prepro_Besoin_ECS(this.DureeSimu); //initialisation du besoin à 40 °

            //conditions d'entrée dans la méthode de calcul
            if (a_RT_Data_Emetteur_ECS.id_corr_em_e == E_Type_Calcul.Calcul_Simplifie)
            {
                // These checks apply only in simplified mode. Each share must lie in [0, 1] and
                // the three must sum to 1 within 1e-9, so 0.5, 0.3 and 0.2 pass while 0.5, 0.3 and
                // 0.3 throw.
                if (a_RT_Data_Emetteur_ECS.part_em_e_melangeurs < 0 || a_RT_Data_Emetteur_ECS.part_em_e_melangeurs > 1)
                    throw new InputDataException("La part des besoins d'ECS passant par des mélangeurs, pour l'émetteur ECS équivalent, doit être comprise entre 0 et 1.",
                        a_RT_Data_Emetteur_ECS, "part_em_e_melangeurs");
                if (a_RT_Data_Emetteur_ECS.part_em_e_mitigeur_thermo < 0 || a_RT_Data_Emetteur_ECS.part_em_e_mitigeur_thermo > 1)
                    throw new InputDataException("La part des besoins d'ECS passant par des mitigeurs thermostatiques et les mitigeurs mécaniques économes, pour l'émetteur ECS équivalent, doit être comprise entre 0 et 1.",
                        a_RT_Data_Emetteur_ECS, "part_em_e_mitigeur_thermo");
                if (a_RT_Data_Emetteur_ECS.part_em_e_temporisateur < 0 || a_RT_Data_Emetteur_ECS.part_em_e_temporisateur > 1)
                    throw new InputDataException("La part des besoins d'ECS passant par des robinets électroniques et les temporisateurs (électroniques ou mécaniques), pour l'émetteur ECS équivalentpart, doit être comprise entre 0 et 1.",
                        a_RT_Data_Emetteur_ECS, "part_em_e_temporisateur");
                if (Math.Abs(a_RT_Data_Emetteur_ECS.part_em_e_melangeurs + a_RT_Data_Emetteur_ECS.part_em_e_mitigeur_thermo + a_RT_Data_Emetteur_ECS.part_em_e_temporisateur - 1) > 1e-9)
                    throw new InputDataException("La somme des parts des besoins d'ECS passant par les types d'émetteurs possibles doit être égale à 1 (part_em_e_melangeurs + part_em_e_mitigeur_thermo + part_em_e_temporisateur = 1 ).", a_RT_Data_Emetteur_ECS);
            }

            //index de l'émetteur ECS
            data_Em_ECS.Index = a_RT_Data_Emetteur_ECS.Index;

            // initialisation de certains paramètres
            this.Init(aTypologie, (int)a_RT_Data_Emetteur_ECS.app_ecs);

            //CORRECTION DE L'EMISSION DE L'EMETTEUR ECS
            if (a_RT_Data_Emetteur_ECS.id_corr_em_e == E_Type_Calcul.Calcul_Simplifie)
            {
                // Example: shares of 0.5, 0.3 and 0.2 give 1 - (0 + 0.015 + 0.014) = 0.971. With a
                // shower/bath ratio of 0.6 and app_ecs 1, the fixture factor is 1 - 0.6*0.05 =
                // 0.97, so the combined correction is about 0.942.
                m_corr_em_e_gr = 1.0 - (a_RT_Data_Emetteur_ECS.part_em_e_melangeurs * m_gain_em_e_melangeurs +
                    a_RT_Data_Emetteur_ECS.part_em_e_mitigeur_thermo * m_gain_em_e_mitigeur_thermo +
                    a_RT_Data_Emetteur_ECS.part_em_e_temporisateur * m_gain_em_e_temporisateur);
                m_corr_app_e_gr = 1.0 - m_rat_douches_bains * m_gain_app_e;
                m_corr_e_gr = m_corr_app_e_gr * m_corr_em_e_gr;

                besoin_ECS.corr_em_e = m_corr_e_gr;
            }
            else
            {
                // Outside simplified mode the user-supplied correction is taken unchanged.
                besoin_ECS.corr_em_e = a_RT_Data_Emetteur_ECS.corr_util;
            }
            data_Em_ECS.Index_generation_ecs = new double[this.DureeSimu];
            // For school and university usages, generation is off in hours where aInd_Vac is
            // exactly 0 and on otherwise. Every other usage is on for all hours.
            if (aUsage == RT_Usage.Ecole_Primaire | aUsage == RT_Usage.Secondaire_partie_jour | aUsage == RT_Usage.Secondaire_partie_nuit | aUsage == RT_Usage.Universite)
            {
                for (int h = 0; h < this.DureeSimu; h++)
                {
                    if (aInd_Vac[h] == 0)
                    {
                        data_Em_ECS.Index_generation_ecs[h] = 0;
                    }
                    else
                    {
                        data_Em_ECS.Index_generation_ecs[h] = 1;
                    }
                }
            }
            else
            {
                for (int h = 0; h < this.DureeSimu; h++)
                {
                    data_Em_ECS.Index_generation_ecs[h] = 1;
                }
            }
            // besoin d'ECS

            besoin_ECS.nb_lgt = a_RT_Data_Emetteur_ECS.nb_lgt_gr_em_e;
            besoin_ECS.nb_maison_gr_e = a_RT_Data_Emetteur_ECS.nb_maison_gr_e;
            // The same area feeds both agr_em_e and a_hab, so whichever residential branch Init
            // takes uses it.
            besoin_ECS.agr_em_e = a_Agr_em_e;
            besoin_ECS.a_hab = a_Agr_em_e;
            besoin_ECS.Usage = aUsage;
            // The nu and a set here survive only for non-residential usages, because Init
            // recomputes both for single houses and collective housing.
            besoin_ECS.nu = a_RT_Data_Emetteur_ECS.nu_gr_em_e;

            besoin_ECS.a = aTypologie.a;
            besoin_ECS.ah = aTypologie.ah;
            // Init must run before the volume calculation, because it sets the nu and a that the
            // calculation multiplies.
            besoin_ECS.Init();
            besoin_ECS.Calcul_Volume_Hebdomadaire_Eau_Puisee(aType_Etude_Sensibilite);

            data_Em_ECS.V40_h = besoin_ECS.V40_h;
            data_Em_ECS.Corr_em_e = besoin_ECS.corr_em_e;
            data_Em_ECS.Agr_em_e = besoin_ECS.agr_em_e;
            return data_Em_ECS;
        }
    }
}
