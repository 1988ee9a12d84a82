using System;
using RT2012.Entree.Emi;
using RT2012.Typologie;
using RT2012.Entree.Eex;
using RT2012.Entree.Bat;
using RT2012.Extensions;

namespace RT2012.Prepro_RT2012
{
    /// <summary>
    /// Works out the tap-equipment correction and drives Prepro_Besoin_ECS. Its state is held in
    /// static fields, so two conversions running at once would overwrite each other.
    /// </summary>
    internal class Prepro_Emetteur_ECS
    {
        static double m_corr_em_e_gr;
        /// <summary>
        /// Correction appliquée à Corr_em_e_gr
        /// par rapport aux valeurs données par le tableau 1.2.6.15
        /// fonction de app_ecs
        /// </summary>
        private static double m_corr_app_e_gr;

        /// <summary>
        /// Ratio du nombre de douches sur la somme du nombre de douches et de baignoires
        /// </summary>
        private static double m_rat_douches_bains;

        /// <summary>
        /// Correction appliquée à corr_app_e_gr
        /// par rapport aux valeurs données par le tableau 1.2.6.15
        /// fonction de app_ecs
        /// </summary>
        private static double m_gain_app_e;

        /// <summary>
        /// Gain pour calcul du facteur de correction pour les mélangeurs
        /// pompé du tableau 
        /// </summary>
        private static double m_gain_em_e_melangeurs;
        /// <summary>
        /// Gain pour calcul du facteur de correction pour les 
        /// mitigeurs thermostatiques et mécaniques économes
        /// pompé du tableau 
        /// </summary>
        private static double m_gain_em_e_mitigeur_thermo;
        /// <summary>
        /// Gain pour calcul du facteur de correction pour 
        /// les robinets électroniques et temporisateurs 
        /// (électroniques ou mécaniques),
        /// pompé du tableau 
        /// </summary>
        private static double m_gain_em_e_temporisateur;

        private static double m_corr_e_gr;

        private static void Init(Typologie_Base aTypologie, int app_ecs)
        {            
            m_rat_douches_bains = aTypologie.Get_Rat_Douche_Bain();

            m_gain_em_e_melangeurs = 0;
            m_gain_em_e_mitigeur_thermo = 0.05;
            m_gain_em_e_temporisateur = 0.07;

            // An app_ecs value outside 1 to 4 leaves m_gain_app_e as set by the previous call, or
            // 0 on the first call.
            switch (app_ecs)  //1 2 3 4
            {
                case 1:
                    m_gain_app_e = 0.05;//"Appareils peu économes en eau sans réducteur de débit, ni limiteur de débit", 
                    break;
                case 2:
                    m_gain_app_e = 0.025;//"Appareils peu économes en eau avec réducteur de débit,ou limiteur de débit",
                    break;
                case 3:
                    m_gain_app_e = 0;//"Appareils économes en eau",
                    break;
                case 4:
                    m_gain_app_e = -0.025;//"Appareils économes en eau avec réducteur de débit,ou limiteur de débit",
                    break;
            }
        }

        /// <summary>
        /// Construction du data à partir de l'entrée RT et des paramètres de configuration
        /// </summary>
        /// <param name="a_RT_Data_Emetteur_ECS"></param>
        /// <returns></returns>
        internal static COMETH.COMETH_Data_Emetteur_ECS Convert_Data(RT_Data_Emetteur_ECS a_RT_Data_Emetteur_ECS,
            Typologie_Base aTypologie, RT_Usage aUsage,
            double[] aInd_Vac, double a_Agr_em_e, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH.COMETH_Data_Emetteur_ECS aCOMETH_Data = new COMETH.COMETH_Data_Emetteur_ECS();

            RT2012.Prepro_RT2012.Prepro_Besoin_ECS aDonnees_Calcul_Besoin_ECS = new Prepro_Besoin_ECS();

            if (a_RT_Data_Emetteur_ECS.id_corr_em_e == E_Id_Corr_Utilisateur.non_indique)//cas particuliers "non_indiqué"
            {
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

                // The three shares must add up to 1 within 1e-9 to allow for floating-point
                // rounding.
                if (Math.Abs(a_RT_Data_Emetteur_ECS.part_em_e_melangeurs + a_RT_Data_Emetteur_ECS.part_em_e_mitigeur_thermo + a_RT_Data_Emetteur_ECS.part_em_e_temporisateur - 1) > 1e-9)
                {
                    throw new RT_Data_Exception("La somme des parts des besoins d'ECS passant par les types d'émetteurs possibles doit être égale à 1 (part_em_e_melangeurs + part_em_e_mitigeur_thermo + part_em_e_temporisateur = 1 ).", a_RT_Data_Emetteur_ECS);
                }
            }

            aCOMETH_Data.Index = a_RT_Data_Emetteur_ECS.Index;

            Init(aTypologie, (int)a_RT_Data_Emetteur_ECS.app_ecs);


            if(a_RT_Data_Emetteur_ECS.id_corr_em_e == E_Id_Corr_Utilisateur.non_indique)//cas particuliers "non_indiqué"
            {
                // Correction is 1 minus the share-weighted gains. Example: 0.5 thermostatic and
                // 0.5 timer gives 1 - (0.025 + 0.035) = 0.94.
                m_corr_em_e_gr = 1 - (a_RT_Data_Emetteur_ECS.part_em_e_melangeurs * m_gain_em_e_melangeurs +
                    a_RT_Data_Emetteur_ECS.part_em_e_mitigeur_thermo * m_gain_em_e_mitigeur_thermo +
                    a_RT_Data_Emetteur_ECS.part_em_e_temporisateur * m_gain_em_e_temporisateur);

                // The appliance gain is weighted by the share of showers. Example: ratio 0.8 and
                // gain 0.05 gives 0.96.
                m_corr_app_e_gr = 1 - m_rat_douches_bains * m_gain_app_e;

                m_corr_e_gr = m_corr_app_e_gr * m_corr_em_e_gr;

                aDonnees_Calcul_Besoin_ECS.corr_em_e = m_corr_e_gr;
            }
            else
            {
                // A user-supplied correction is taken as given, and the share checks above are
                // skipped.
                aDonnees_Calcul_Besoin_ECS.corr_em_e = a_RT_Data_Emetteur_ECS.corr_util;
            }

            int Nb_pas = COMETH.Moteur.Cadenceur.COMETH_Cadenceur.Cadenceur.Duree_Simul.Valeur;
            aCOMETH_Data.i_ecs = new double[Nb_pas];
            // For school and university usages, hot water is switched off in time steps where
            // aInd_Vac is 0; aInd_Vac must hold at least Nb_pas values.
            if (aUsage == RT_Usage.Ecole_Primaire || aUsage == RT_Usage.Secondaire_partie_jour || aUsage == RT_Usage.Secondaire_partie_nuit|| aUsage == RT_Usage.Universite)
            {
                for (int i = 0; i < Nb_pas; i++)
                {
                    if (aInd_Vac[i] == 0)
                        aCOMETH_Data.i_ecs[i] = 0;
                    else
                        aCOMETH_Data.i_ecs[i] = 1;
                }
            }
            else
            {
                for (int i = 0; i < Nb_pas; i++)
                {
                    aCOMETH_Data.i_ecs[i] = 1;
                }
            }


            aDonnees_Calcul_Besoin_ECS.nb_lgt = a_RT_Data_Emetteur_ECS.nb_lgt_gr_em_e;
            aDonnees_Calcul_Besoin_ECS.nb_maison_gr_e = a_RT_Data_Emetteur_ECS.nb_maison_gr_e;
            aDonnees_Calcul_Besoin_ECS.agr_em_e = a_Agr_em_e;
            aDonnees_Calcul_Besoin_ECS.theta_ec = 40;
            // The same area goes to both agr_em_e and a_hab, so houses and flats divide the same
            // total area.
            aDonnees_Calcul_Besoin_ECS.a_hab = a_Agr_em_e;
            aDonnees_Calcul_Besoin_ECS.Usage = aUsage;
            aDonnees_Calcul_Besoin_ECS.nu = a_RT_Data_Emetteur_ECS.nu_gr_em_e;
            aDonnees_Calcul_Besoin_ECS.a = aTypologie.a;
            aDonnees_Calcul_Besoin_ECS.ah = aTypologie.ah;
            // Init must come after Usage, counts and areas are set, and before the need
            // calculation; for residential usages it replaces the nu and a set just above.
            aDonnees_Calcul_Besoin_ECS.Init();
            aDonnees_Calcul_Besoin_ECS.Calcul_Besoin_Intermediaire(aType_Etude_Sensibilite);
            aCOMETH_Data.qw_intermediaire_gr = aDonnees_Calcul_Besoin_ECS.qw_intermediaire_em_e;
            aCOMETH_Data.qw_brut_intermediaire_gr = aDonnees_Calcul_Besoin_ECS.qw_brut_intermediaire_em_e;
            aCOMETH_Data.theta_ec = aDonnees_Calcul_Besoin_ECS.theta_ec;
            aCOMETH_Data.agr_em_e = aDonnees_Calcul_Besoin_ECS.agr_em_e;

            return aCOMETH_Data;
        }
    }
}
