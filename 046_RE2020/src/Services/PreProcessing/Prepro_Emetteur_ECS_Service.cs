using RE2020.Services.Typologie;
using RE2020.Core;
using System;

namespace RE2020.Services.PreProcessing
{
    /// <summary>
    /// Turns one ECS emitter group into engine parameters: it checks the equipment shares, builds
    /// the saving coefficient, the hourly vacancy index and the hourly 40 °C volumes.
    /// </summary>
    internal class Prepro_Emetteur_ECS_Service
    {
        #region attributs

        /// <summary>
        /// Coefficient correctif global des économies d'eau chaude sanitaire par unité de bâtiment, [sans unité]
        /// </summary>
        private double m_corr_em_e_gr;
        /// <summary>
        /// Coefficient correctif des économies d'eau chaude sanitaire par type utilisateur, [sans unité]
        /// </summary>
        private double m_corr_app_e_gr;
        /// <summary>
        /// Ratio entre le nombre d'actes de prise de douches et/ou bains et nombre de cycles de lavage,[sans unité]
        /// </summary>
        private double m_rat_douches_bains;
        /// <summary>
        /// part de l'équipement
        /// </summary>
        private double m_gain_app_e;
        /// <summary>
        /// Gain d'économie selon la catégorie de mélangeurs
        /// </summary>
        private double m_gain_em_e_melangeurs;
        /// <summary>
        /// Gain d'économie selon la catégorie de mitigeurs
        /// </summary>
        private double m_gain_em_e_mitigeur_thermo;
        /// <summary>
        /// Gain d'économie selon la catégorie de temporisateur
        /// </summary>
        private double m_gain_em_e_temporisateur;
        /// <summary>
        /// Corrections sur les besoins en fonction des différents types d'améliorations possibles
        /// </summary>
        private double m_corr_e_gr;

        #endregion

        #region Prepro_Emetteur_ECS_Service

        /// <summary>
        /// Créé un objet <see cref="Prepro_Emetteur_ECS_Service"/>
        /// </summary>
        public Prepro_Emetteur_ECS_Service(int dureeSimu)
        {
            DureeSimu = dureeSimu;
        }

        public int DureeSimu
        {
            get; private set;
        }

        #endregion

        #region Init MC

        ///<summary>
        /// Initialisation des paramètres dépendant de l'appareil de puisage ECS
        ///</summary>
        private void Init(Typologie_Base aTypologie, int app_ecs)
        {
            //Récupération du rapport douches:bains dépendant de l'usage du logement et du nb de personnes dans le groupe d'émetteur
            m_rat_douches_bains = aTypologie.Get_Rat_Douche_Bain();

            //Facteurs d'économies d'ECS
            m_gain_em_e_melangeurs = 0;
            m_gain_em_e_mitigeur_thermo = 0.05;
            m_gain_em_e_temporisateur = 0.07;

            // An app_ecs outside 1..4 leaves m_gain_app_e unchanged: 0 on a fresh instance,
            // otherwise the value from the previous emitter converted.
            switch (app_ecs)
            {
                case 1:
                    m_gain_app_e = 0.05;
                    break;
                case 2:
                    m_gain_app_e = 0.025;
                    break;
                case 3:
                    m_gain_app_e = 0;
                    break;
                case 4:
                    m_gain_app_e = -0.025;
                    break;
                default:
                    /*Ne peut pas arrvier*/
                    break;
            }
        }

        /// <summary>
        /// Convertie les propriétés d'un coefficient correctif de type <see cref="RT_Data_Recuperateur_EG"/>
        /// en un coefficient correctif de type <see cref="COMETH_Data_Recuperateur_EG"/>.
        /// </summary>
        /// <param name="aRT_Data_RecuperateurEG">Objet correspondant à un coefficient correctif de type
        /// <see cref="RT_Data_Recuperateur_EG"/> à convertir.</param>
        /// <returns>Objet correspondant au coefficient correctif converti.</returns>
        private COMETH_Data_Recuperateur_EG Convert_Data_Recuperateur_EG(RT_Data_Recuperateur_EG aRT_Data_RecuperateurEG)
        {
            COMETH_Data_Recuperateur_EG result = new COMETH_Data_Recuperateur_EG();

            result.Position_recuperateur = aRT_Data_RecuperateurEG.Position_recuperateur;

            result.L_evac_vc = aRT_Data_RecuperateurEG.L_evac_vc;
            result.L_evac_vnc = aRT_Data_RecuperateurEG.L_evac_vnc;
            result.L_aval_vc = aRT_Data_RecuperateurEG.L_aval_vc;
            result.L_aval_vnc = aRT_Data_RecuperateurEG.L_aval_vnc;
            result.P_relevage_nominale = aRT_Data_RecuperateurEG.P_relevage_nominale;
            result.Id_distribution_inter = aRT_Data_RecuperateurEG.Id_distribution_inter;

            result.Nb_echangeurs = aRT_Data_RecuperateurEG.Nb_echangeurs;
            result.Nb_douches_bains_relies = aRT_Data_RecuperateurEG.Nb_douches_bains_relies;
            result.Nb_douches_bains_non_relies = aRT_Data_RecuperateurEG.Nb_douches_bains_non_relies;

            // The exchanger is optional; when it is null, result.Echangeur keeps its default
            // value.
            if (aRT_Data_RecuperateurEG.Echangeur != null)
            {
                result.Echangeur = Convert_Data_Echangeur_EG(aRT_Data_RecuperateurEG.Echangeur);
            }

            return result;
        }

        private COMETH_Data_Echangeur_EG Convert_Data_Echangeur_EG(RT_Data_Echangeur_EG aRT_Data_EchangeurEG)
        {
            return new COMETH_Data_Echangeur_EG()
            {
                Statut_Efficacite_Recuperateur = aRT_Data_EchangeurEG.Statut_Efficacite_Recuperateur,
                Efficacite_Echangeur_fixe = aRT_Data_EchangeurEG.Efficacite_Echangeur_fixe,
                Ctrans = aRT_Data_EchangeurEG.Ctrans,
                Id_Gen = aRT_Data_EchangeurEG.Id_Gen
            };
        }

        ///<summary>
        /// Calcul les paramètres des besoins horaires pour le fonctionnement des émetteurs d'ECS
        ///</summary>
        internal COMETH_Data_Emetteur_ECS Convert_Data_Emetteur_ECS(RT_Data_Emetteur_ECS a_RT_Data_Emetteur_ECS, Typologie_Base aTypologie,
            RT_Usage aUsage, Double[] aInd_Vac, Double a_Agr_em_e, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Emetteur_ECS result = new COMETH_Data_Emetteur_ECS();
            Prepro_Besoin_ECS mPrepro_Besoin_ECS = new Prepro_Besoin_ECS(DureeSimu);

            // Contrôle des données d'entrées
            // Contrôle : Parts des besoins de ECS par type d'émetteurs
            if (a_RT_Data_Emetteur_ECS.part_em_e_melangeurs < 0 || a_RT_Data_Emetteur_ECS.part_em_e_melangeurs > 1)
            {
                throw new InputDataException("La part des besoins d'ECS passant par des " +
                            "mélangeurs, pour l'émetteur ECS équivalent, doit être comprise entre 0 et 1.", 
                            a_RT_Data_Emetteur_ECS, "part_em_e_melangeurs");
            }

            if (a_RT_Data_Emetteur_ECS.part_em_e_mitigeur_thermo < 0 || 
                a_RT_Data_Emetteur_ECS.part_em_e_mitigeur_thermo > 1)
            {
                throw new InputDataException("La part des besoins d'ECS passant par des mitigeurs thermostatiques et les" +
                            " mitigeurs mécaniques économes, pour l'émetteur ECS équivalent, " +
                            "doit être comprise entre 0 et 1.", a_RT_Data_Emetteur_ECS, "part_em_e_mitigeur_thermo");
            }

            if (a_RT_Data_Emetteur_ECS.part_em_e_temporisateur < 0
                || a_RT_Data_Emetteur_ECS.part_em_e_temporisateur > 1)
            {
                throw new InputDataException("La part des besoins d'ECS passant par des robinets électroniques et les " +
                            "temporisateurs (électroniques ou mécaniques), pour l'émetteur ECS équivalentpart," +
                            " doit être comprise entre 0 et 1.", a_RT_Data_Emetteur_ECS, "part_em_e_temporisateur");
            }

            Double tmp_check_somme = a_RT_Data_Emetteur_ECS.part_em_e_melangeurs + a_RT_Data_Emetteur_ECS.part_em_e_mitigeur_thermo + a_RT_Data_Emetteur_ECS.part_em_e_temporisateur;

            // Allows 1e-12 of floating-point drift, so that inputs such as 0.1 + 0.2 + 0.7 pass
            // even though their binary sum is not exactly 1.
            if (tmp_check_somme < 0.999999999999 || tmp_check_somme > 1.000000000001)
            {
                throw new InputDataException("La somme des parts des besoins d'ECS passant par les types " +
                    "d'émetteurs possibles doit être égale à 1 " +
                    "(part_em_e_melangeurs + part_em_e_mitigeur_thermo + part_em_e_temporisateur = 1 ).", a_RT_Data_Emetteur_ECS);
            }

            result.Index = a_RT_Data_Emetteur_ECS.Index;

            // Must run before the coefficients below, because it sets m_rat_douches_bains and the
            // gain factors they read.
            Init(aTypologie, (int)a_RT_Data_Emetteur_ECS.app_ecs);

            result.Rat_douches_bains = m_rat_douches_bains;

            //Coefficient du type d'équipements
            m_corr_em_e_gr =
                1 - (a_RT_Data_Emetteur_ECS.part_em_e_melangeurs * m_gain_em_e_melangeurs +
                a_RT_Data_Emetteur_ECS.part_em_e_mitigeur_thermo * m_gain_em_e_mitigeur_thermo +
                a_RT_Data_Emetteur_ECS.part_em_e_temporisateur * m_gain_em_e_temporisateur);

            //Equipement Usager
            m_corr_app_e_gr = 1 - m_rat_douches_bains * m_gain_app_e;

            // Combined correction; 0.971 * 0.96 = 0.93216 with the examples above.
            m_corr_e_gr = m_corr_app_e_gr * m_corr_em_e_gr;

            mPrepro_Besoin_ECS.corr_em_e = m_corr_e_gr;

            //Index de vacance de la zone de besoin ECS
            result.Index_generation_ecs = new Double[DureeSimu];

            // Only these teaching usages follow vacancy. Any non-zero vacancy value counts as 1,
            // and aInd_Vac must then cover DureeSimu hours. For other usages aInd_Vac is never
            // read.
            if (aUsage == RT_Usage.Ecole_Primaire || aUsage == RT_Usage.Secondaire_partie_jour ||
                aUsage == RT_Usage.Universite)
            {
                for (int h = 0; h < DureeSimu; h++)
                {
                    if (aInd_Vac[h] == 0)
                    {
                        result.Index_generation_ecs[h] = 0;
                    }
                    else
                    {
                        result.Index_generation_ecs[h] = 1;
                    }
                }
            }

            //Les besoins de l'ECS s'expriment sur le nombre d'usagers équivalents (Nu)
            else
            {
                for (int h = 0; h < DureeSimu; h++)
                {
                    result.Index_generation_ecs[h] = 1;
                }
            }

            mPrepro_Besoin_ECS.nb_lgt = a_RT_Data_Emetteur_ECS.nb_lgt_gr_em_e;
            mPrepro_Besoin_ECS.nb_maison_gr_e = a_RT_Data_Emetteur_ECS.nb_maison_gr_e;
            mPrepro_Besoin_ECS.agr_em_e = a_Agr_em_e;
            // The group area also serves as habitable area, so the collective formula works on
            // area per dwelling of this group.
            mPrepro_Besoin_ECS.a_hab = a_Agr_em_e;
            mPrepro_Besoin_ECS.Usage = aUsage;
            mPrepro_Besoin_ECS.nu = a_RT_Data_Emetteur_ECS.nu_gr_em_e;
            mPrepro_Besoin_ECS.a = aTypologie.a;
            // This hourly profile must have at least DureeSimu entries, or the volume loop throws.
            mPrepro_Besoin_ECS.ah = aTypologie.ah;
            mPrepro_Besoin_ECS.rat_douches_bains = m_rat_douches_bains;

            mPrepro_Besoin_ECS.Init();

            mPrepro_Besoin_ECS.Calcul_Volume_Hebdomadaire_Eau_Puisee(aType_Etude_Sensibilite);

            result.Rat_douches_bains = m_rat_douches_bains;
            result.V40_h = mPrepro_Besoin_ECS.V40_h;
            result.Corr_em_e = mPrepro_Besoin_ECS.corr_em_e;
            result.Agr_em_e = mPrepro_Besoin_ECS.agr_em_e;

            // Without a heat-recovery unit, the drain and shower/bath count fields stay at their
            // defaults.
            if (a_RT_Data_Emetteur_ECS.Recuperateur_eg != null)
            {
                result.Evacuation_eg = Convert_Data_Recuperateur_EG(a_RT_Data_Emetteur_ECS.Recuperateur_eg);
                result.Nb_douches_bains_relies = a_RT_Data_Emetteur_ECS.Recuperateur_eg.Nb_douches_bains_relies;
                result.Nb_douches_bains_non_relies = a_RT_Data_Emetteur_ECS.Recuperateur_eg.Nb_douches_bains_non_relies;
                result.Nb_total_douches_bains = a_RT_Data_Emetteur_ECS.Nb_total_douches_bains;
            }

            return result;
        }
        #endregion
    }
}
