using COMETH.Moteur.Cadenceur;
using RT2012.Entree.Emi;
using RT2012.Entree.Eex;
using RT2012.Extensions;
using RT2012.Typologie;
using System;
using COMETH;

namespace RT2012.Prepro_RT
{
    /// <summary>
    /// Classe de préprocessing de la donnée RT_Data_Emetteur_ECS.
    /// </summary>
    class Prepro_Emetteur_ECS
    {
        #region Champs
        /// <summary>
        /// Shared lazily built instance; the member fields below are overwritten on every
        /// Convert_Data call, so calls must not overlap.
        /// </summary>
        private static Prepro_Emetteur_ECS _instance;
        /// <summary>
        /// Instance partagée dematériel.
        /// </summary>
        /// <value>The instance partagee.</value>
        public static Prepro_Emetteur_ECS InstancePartagee
        {
            get
            {
                if (_instance == null)
                {
                    _instance = new Prepro_Emetteur_ECS();
                }
                return _instance;
            }
        }

        double m_corr_em_e_gr;
        double m_corr_app_e_gr;
        double m_rat_douches_bains;
        double m_gain_app_e;
        double m_gain_em_e_melangeurs;
        double m_gain_em_e_mitigeur_thermo;
        double m_gain_em_e_temporisateur;
        //Taux de besoin intermédiaire.
        double m_corr_e_gr;
        #endregion

        #region Méthodes
        /// <summary>
        /// Methode de calcul des élements à injecter dans le calcul des besoins en effinergie ECS.
        /// </summary>
        /// <param name="aTypologie">Typologie du bâtiment.</param>
        /// <param name="app_ecs">Niveau de performance en euipement ECS.</param>
        private void Init(Typologie_Base aTypologie, int app_ecs)
        {
            // Calcul de la moyenne des rapports douches sur baignoires (sur base théorique) :
            m_rat_douches_bains = aTypologie.Get_Rat_Douche_Bain();
            // Valeur par défaut pour information :
            m_gain_em_e_melangeurs = 0;
            // Fixed gains per outlet type: mixers 0, thermostatic mixers 5 %, timers 7 %.
            m_gain_em_e_mitigeur_thermo = 0.05;
            m_gain_em_e_temporisateur = 0.07;
            #region Switch sur performance em-e unique.
            // Any app_ecs outside 1..4 leaves m_gain_app_e at its value from the previous call, or
            // 0 on the first call.
            switch (app_ecs)
            {
                #region Sanitaires à faible débit
                case 1:
                    m_gain_app_e = 0.05;
                    break;
                #endregion
                #region Sanitaires à très faible débit
                case 2:
                    m_gain_app_e = 0.025;
                    break;
                #endregion
                #region sanitaire à débit réduit
                case 3:
                    m_gain_app_e = 0;
                    break;
                #endregion
                #region Sanitaires à haut débit
                case 4:
                    m_gain_app_e = -0.025;
                    break;
                    #endregion
            }
            #endregion
        }

        /// <summary>
        /// Methode de calcul des élements à injecter dans le calcul des besoins en effinergie ECS.
        /// </summary>
        /// <param name="a_RT_Data_Emetteur_ECS">Donnée d'entree RT_Data_Emetteur_ECS</param>
        /// <param name="aTypologie">Typologie du bâtiment.</param>
        /// <param name="aUsage">Usage du bâtiment.</param>
        /// <param name="aInd_Vac">Incidence des vacances.</param>
        /// <param name="a_Agr_em_e">Surface de référence par émetteur ECS (données immeuble).</param>
        /// <param name="aAUDIT_Scenario_Personnalise">Si le scenario est personnalisé pour l'audit.</param>
        /// <param name="aType_Etude_Sensibilite">Type d'Etude de sensibilité</param>
        /// <returns>Objet RT_Data_Emetteur_ECS prêt à etre utilisé par Effinergie</returns>
        internal COMETH_Data_Emetteur_ECS Convert_Data(RT_Data_Emetteur_ECS a_RT_Data_Emetteur_ECS, Typologie_Base aTypologie, RT_Usage aUsage, double[] aInd_Vac, double a_Agr_em_e, E_Type_Etude_Sensibilite aType_Etude_Sensibilite, RT_Oui_Non aAUDIT_Scenario_Personnalise = RT_Oui_Non.Non)
        {
            COMETH_Data_Emetteur_ECS l_Sortie = new COMETH_Data_Emetteur_ECS();
            Prepro_Besoin_ECS m_Prepro_Besoin_ECS = new Prepro_Besoin_ECS();

            // The shares are checked only when the correction is computed internally; with
            // corr_util they are never read.
            if (a_RT_Data_Emetteur_ECS.id_corr_em_e == E_id_corr_em_e.Oui)
            {
                #region Verification des valeurs de parts de besoins par type d'emetteur ECS
                // Vérif * entre 0 et 1 :
                if (a_RT_Data_Emetteur_ECS.part_em_e_melangeurs < 0 || a_RT_Data_Emetteur_ECS.part_em_e_melangeurs > 1)
                {
                    throw new RT_Data_Exception("La part des besoins d'ECS passant par des mélangeurs, pour l'émetteur ECS équivalent, doit être comprise entre 0 et 1.", a_RT_Data_Emetteur_ECS, "part_em_e_melangeurs");
                }
                if (a_RT_Data_Emetteur_ECS.part_em_e_mitigeur_thermo < 0 || a_RT_Data_Emetteur_ECS.part_em_e_mitigeur_thermo > 1)
                {
                    throw new RT_Data_Exception("La part des besoins d'ECS passant par des mitigeurs thermostatiques et les mitigeurs mécaniques économes, pour l'émetteur ECS équivalent, doit être comprise entre 0 et 1.", a_RT_Data_Emetteur_ECS, "part_em_e_mitigeur_thermo");
                }
                if (a_RT_Data_Emetteur_ECS.part_em_e_temporisateur < 0 || a_RT_Data_Emetteur_ECS.part_em_e_temporisateur > 1)
                {
                    throw new RT_Data_Exception("La part des besoins d'ECS passant par des robinets électroniques et les temporisateurs (électroniques ou mécaniques), pour l'émetteur ECS équivalentpart, doit être comprise entre 0 et 1.", a_RT_Data_Emetteur_ECS, "part_em_e_temporisateur");
                }
                // Verif somme = 1 :
                if (Math.Abs(a_RT_Data_Emetteur_ECS.part_em_e_melangeurs + a_RT_Data_Emetteur_ECS.part_em_e_mitigeur_thermo + a_RT_Data_Emetteur_ECS.part_em_e_temporisateur - 1) > 1e-9)
                {
                    // The sum is compared to 1 within 1e-9 so rounding in decimal inputs such as
                    // 0.1 + 0.2 + 0.7 still passes.
                    throw new RT_Data_Exception("La somme des parts des besoins d'ECS passant par les types d'émetteurs possibles doit être égale à 1 (part_em_e_melangeurs + part_em_e_mitigeur_thermo + part_em_e_temporisateur = 1 ).", a_RT_Data_Emetteur_ECS);
                }
                #endregion
            }

            l_Sortie.Index = a_RT_Data_Emetteur_ECS.Index;

            // SORTIE | Initalisation :
            Init(aTypologie, (int)a_RT_Data_Emetteur_ECS.app_ecs);

            // SORTIE | Calcul des corrections :
            if (a_RT_Data_Emetteur_ECS.id_corr_em_e == E_id_corr_em_e.Oui)
            {
                #region Calcul de corr_em_e si besoin calcules en interne
                // Example: shares 0.2, 0.5, 0.3 give 1 - (0 + 0.025 + 0.021) = 0.954.
                m_corr_em_e_gr = 1 - (a_RT_Data_Emetteur_ECS.part_em_e_melangeurs * m_gain_em_e_melangeurs + a_RT_Data_Emetteur_ECS.part_em_e_mitigeur_thermo * m_gain_em_e_mitigeur_thermo + a_RT_Data_Emetteur_ECS.part_em_e_temporisateur * m_gain_em_e_temporisateur);
                m_corr_app_e_gr = 1 - (m_rat_douches_bains * m_gain_app_e);
                // Example: rat_douches_bains 0.8 and gain 0.05 give 0.96; times 0.954 gives about
                // 0.916.
                m_corr_e_gr = m_corr_app_e_gr * m_corr_em_e_gr;
                #endregion
                //Récupération de donnée corr_util
                m_Prepro_Besoin_ECS.corr_em_e = m_corr_e_gr;
            }
            else
            {
                // With no internal correction the user correction corr_util is passed through
                // unchanged.
                m_Prepro_Besoin_ECS.corr_em_e = a_RT_Data_Emetteur_ECS.corr_util;
            }

            // SORTIE | Facteur d'occupation :
            // Lecture du parametrage donc cadenceur
            Int32 l_Duree_de_Simul = COMETH_Cadenceur.get_Cadenceur().Duree_Simul.Valeur;
            //Initialisation du tableau des facteurs d'occupation.
            l_Sortie.i_ecs = new double[l_Duree_de_Simul];
            //Cas ou le type de batiments nécessite le calcul de vacance scolaire etc is use fu.

            if (aUsage == RT_Usage.Ecole_Primaire ||
                aUsage == RT_Usage.Secondaire_partie_jour ||
                aUsage == RT_Usage.Secondaire_partie_nuit ||
                aUsage == RT_Usage.Universite)
            {
                // Pour tous les batiments autre que residentiel :
                for (int i = 0; i < l_Duree_de_Simul; i++)
                {
                    // For teaching buildings only, a step with an aInd_Vac value of exactly 0 gets
                    // no hot-water use and any other value gives 1; aInd_Vac needs at least
                    // Duree_Simul entries.
                    if (aInd_Vac[i] == 0)
                    {
                        l_Sortie.i_ecs[i] = 0;
                    }
                    else
                    {
                        l_Sortie.i_ecs[i] = 1;
                    }
                }
            }
            else
            {
                //batiements non impactes
                for (int i = 0; i < l_Duree_de_Simul; i++)
                {
                    // Other usages keep hot-water occupancy at 1 for every step.
                    l_Sortie.i_ecs[i] = 1;
                }
            }
            #region Calcul des besoins intermediaires après postprocessing 2.0 (puis donc poubelle de v6.2)

            m_Prepro_Besoin_ECS.nb_lgt = a_RT_Data_Emetteur_ECS.nb_lgt_gr_em_e;
            m_Prepro_Besoin_ECS.nb_maison_gr_e = a_RT_Data_Emetteur_ECS.nb_maison_gr_e;
            m_Prepro_Besoin_ECS.agr_em_e = a_Agr_em_e;
            // The same reference area feeds both agr_em_e and a_hab.
            m_Prepro_Besoin_ECS.a_hab = a_Agr_em_e;
            m_Prepro_Besoin_ECS.Usage = aUsage;
            m_Prepro_Besoin_ECS.nu = a_RT_Data_Emetteur_ECS.nu_gr_em_e;
            m_Prepro_Besoin_ECS.a = aTypologie.a;
            m_Prepro_Besoin_ECS.ah = aTypologie.ah;
            // A personalised audit scenario skips Init so values already set on the preprocessor
            // are not reset before the calculation.
            if (RT_Oui_Non.Oui != aAUDIT_Scenario_Personnalise)
            {
                m_Prepro_Besoin_ECS.Init();
            }
            m_Prepro_Besoin_ECS.Calcul_Besoin_Intermediaire(aType_Etude_Sensibilite);

            l_Sortie.qw_intermediaire_gr = m_Prepro_Besoin_ECS.qw_intermediaire_em_e;
            l_Sortie.qw_brut_intermediaire_gr = m_Prepro_Besoin_ECS.qw_brut_intermediaire_em_e;

            // agr_em_e is read back after the calculation, so any change made by
            // Calcul_Besoin_Intermediaire is what is returned.
            l_Sortie.agr_em_e = m_Prepro_Besoin_ECS.agr_em_e;

            #endregion

            return l_Sortie;
        }
        #endregion
    }
}
