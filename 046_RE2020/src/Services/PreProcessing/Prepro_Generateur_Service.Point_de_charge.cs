/*
 * Checks that LRcontmin and CCP_LRcontmin of a thermodynamic generator are strictly positive
 * whenever the generator's declared data say these bounds apply. The input is tried against four
 * concrete generator types in turn with as casts. The first type that matches gets its own
 * applicability test, and an InputDataException is thrown if either value is zero or negative. An
 * input that matches none of the four types, null included, returns without any check. The class
 * also holds readonly numeric settings for the electric and MG cases.
 */
using RE2020.Entree.Gen;
namespace RE2020.Services.PreProcessing
{
    /// <summary>
    /// Service de traitement préliminaire des générateurs selon leur type
    /// </summary>
    internal partial class Prepro_Generateur_Service
    {
        #region Constantes
        /// <summary>
        /// These are readonly instance fields, not const, so each service object carries its own
        /// values; the two _fr entries are public and the rest are internal.
        /// </summary>
        internal readonly double m_LRContMin_Elec_Default = 0.4;
        internal readonly double m_CCP_LRContMin_Elec_Default = 1;
        public readonly double m_CCP_LRContMin_Elec_Default_fr = 1.3;
        internal readonly double m_Deq_Conventionnel = 0.5;
        internal readonly double m_Taux_ChEcs_Default = 0.02;
        internal readonly double m_Taux_Fr_Default = 0.01;
        internal readonly double m_Taux_Correction = 1.1;
        internal readonly double m_LRContMin_Correction = 0.05;
        internal readonly double m_CcpLRContMin_Correction = 0.9;

        /// <summary>
        /// This second group has the same layout as the first, with the MG suffix, except that
        /// Paux0 entries stand where the first group has Taux entries.
        /// </summary>
        internal readonly double m_LRContMin_MG_Default = 0.4;
        internal readonly double m_CCP_LRContMin_MG_Default = 1;
        public readonly double m_CCP_LRContMin_MG_Default_fr = 1;
        internal readonly double m_Deq_MG_Conventionnel = 0.5;
        internal readonly double m_Paux0_ChEcs_MG_Default = 0.12;
        internal readonly double m_Paux0_Fr_MG_Default = 0.12;
        internal readonly double m_LRContMin_MG_Correction = 0.05;
        internal readonly double m_CcpLRContMin_MG_Correction = 0.9;
        #endregion

        #region Méthodes d'interface
        /// <summary>
        /// Vérifie que LRcontmin et CCP_LRcontmin sont strictement positifs selon le type de générateur thermodynamique
        /// </summary>
        /// <param name="aRt_Data_Generateur">Générateur thermodynamique à vérifier</param>
        private void Test_Param_Point_de_charge(IData_Generateur_Thermodynamique aRt_Data_Generateur)
        {
            // A single flag collects both checks, so one exception reports LRcontmin and
            // CCP_LRcontmin together; it starts true and is cleared only inside the applicability
            // test of the matched type.
            bool parametrage_ok = true;
            // An as cast yields null instead of throwing when the input is another type or null,
            // which lets the method probe the four types one after another.
            RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible gener_abs = aRt_Data_Generateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible;
            if (gener_abs != null)

            {
                // The bounds are checked only when the burner status is declared, the burner runs
                // in continuous or on-off mode, and the other data are not defaults; otherwise the
                // flag stays true and nothing is thrown.
                if ((gener_abs.Statut_Bruleur == RT_Valeur_Declaree_Defaut.Valeur_Declaree) && (gener_abs.Fonctionnement_Bruleur == E_Fonctionnement_Bruleur.Fonctionnement_mode_continu_bruleur_ou_cycles_marche_arret) && (gener_abs.Statut_Autres_Donnees != E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut))
                {
                    // The test is <= 0, so exactly 0 fails, while a NaN value compares false and
                    // passes.
                    if (gener_abs.LRcontmin <= 0)
                        parametrage_ok = false;
                    if (gener_abs.CCP_LRcontmin <= 0)
                        parametrage_ok = false;
                }
                if (parametrage_ok == false)
                    throw new InputDataException("Les paramètres LRcontmin et CCP_LRcontmin caractérisent la limite basse de la plage de fonctionnement à charge modulable du compresseur/brûleur du générateur thermodynamique. Ils doivent être strictement positifs", gener_abs, "LRcontmin, CCP_LRcontmin");
                // Returning here means an object that would also match a later cast is checked
                // under this rule only.
                return;
            }

            RT_Data_Generateur_Thermodynamique_Elec_NonReversible gener_elec = aRt_Data_Generateur as RT_Data_Generateur_Thermodynamique_Elec_NonReversible;

            if (gener_elec != null)
            {
                // For electric generators the gate is a declared value, a compressor in continuous
                // mode, and a continuous-operation status that is not the default.
                if ((gener_elec.Valeur_Declaree_Defaut == RT_Valeur_Declaree_Defaut.Valeur_Declaree) && (gener_elec.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur) && (gener_elec.Statut_Fonctionnement_Continu != E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut))
                {
                    if (gener_elec.LRcontmin <= 0)
                        parametrage_ok = false;
                    if (gener_elec.CCP_LRcontmin <= 0)
                        parametrage_ok = false;
                }
                if (parametrage_ok == false)
                    throw new InputDataException("Les paramètres LRcontmin et CCP_LRcontmin caractérisent la limite basse de la plage de fonctionnement à charge modulable du compresseur/brûleur du générateur thermodynamique. Ils doivent être strictement positifs", gener_elec, "LRcontmin, CCP_LRcontmin");
                return;
            }

            RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible gener_mg = aRt_Data_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible;
            if (gener_mg != null)
            {
                // Gas-engine generators are checked only at variable speed with a non-default CP
                // status, and fixed speed skips both tests.
                if ((gener_mg.Fonct_Moteur == E_Fonctionnement_Moteur.Vitesse_variable) && (gener_mg.Statut_CP != E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut))
                {
                    if (gener_mg.LRcontmin <= 0)
                        parametrage_ok = false;
                    if (gener_mg.CCP_LRcontmin <= 0)
                        parametrage_ok = false;
                }
                if (parametrage_ok == false)
                    throw new InputDataException("Les paramètres LRcontmin et CCP_LRcontmin caractérisent la limite basse de la plage de fonctionnement à charge modulable du compresseur/brûleur du générateur thermodynamique. Ils doivent être strictement positifs", gener_mg, "LRcontmin, CCP_LRcontmin");
                return;
            }

            // This is the last type tried and it uses the same gate as the plain gas-engine case.
            // Because nothing follows, valid values or no match at all simply leave the method.
            RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible gener_mgecs =
                aRt_Data_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible;

            if (gener_mgecs != null)
            {
                if ((gener_mgecs.Fonct_Moteur == E_Fonctionnement_Moteur.Vitesse_variable) && (gener_mgecs.Statut_CP != E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut))
                {
                    if (gener_mgecs.LRcontmin <= 0)
                        parametrage_ok = false;
                    if (gener_mgecs.CCP_LRcontmin <= 0)
                        parametrage_ok = false;
                }
                if (parametrage_ok == false)
                    throw new InputDataException(
                        "Les paramètres LRcontmin et CCP_LRcontmin caractérisent la limite basse de la plage de fonctionnement à charge modulable du compresseur/brûleur du générateur thermodynamique. Ils doivent être strictement positifs",
                        gener_mgecs, "LRcontmin, CCP_LRcontmin");
            }
        }
        #endregion
    }
}
