/*
 * Turns an RT input description of a gas-engine thermodynamic generator that also produces
 * domestic hot water (ECS) into a COMETH generator data object for one service, heating or
 * cooling. Create_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS chooses the heating or cooling
 * data class from Id_FouGen_Mod and calls
 * Copy_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Mono_Service to copy the common fields and
 * resolve defaults. It then picks a matrix builder on Outils_Prepro_Generateur.InstancePartagee by
 * system variant, clones the temperature vectors and matrices it returns, and derives nominal
 * absorbed power, nominal power, ECS pivot efficiency and internal auxiliary power from fixed
 * matrix cells. The copy must run first, because the matrix step overwrites several values the
 * copy sets. Defaults and corrections come from class fields such as m_Deq_MG_Conventionnel and
 * m_LRContMin_MG_Default.
 */
using System;
using System.ComponentModel.Composition;
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Services.Entree.Gen.Generateur;
using COMETH.IntegrationInfrastructure.Helpers;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz.Chauffage;
using RE2020.Extensions;
using RE2020.Entree;
using RE2020.Entree.Gen;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz.Refroidissement;
using RE2020.Extensions.Enums;

using COMETH.Data.Entree.Geom.Gestion_Zones;

using COMETH.IHMCalcul.Interface.Services.Gen.Generateur;

namespace RE2020.Prepro_RT
{
    partial class Prepro_Generateur_Service 
    {
        #region Pour les générateurs gaz MONOSERVICE (Chaud OU ECS)

        /// <summary>
        /// Fills the fields shared by both single-service data classes from the RT input. It throws
        /// InputDataException when Id_FouGen_Mod is neither heating nor cooling, when Statut_Paux0
        /// is neither default nor known, or, in continuous running only, when Statut_CP is not one
        /// of the three handled statuses. Create_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS
        /// later overwrites Pabs_Nom, Eff_ECS_pivot and Paux_uint, so what this method writes there
        /// only lasts until the matrix step.
        /// </summary>
        private void Copy_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Mono_Service(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible aRT_Generateur_Thermodynamique, COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoPoste aData_Generateur_Thermodynamique)

        {
            // The caller sets Index and Name just before this call. Both places write the same
            // source values, so the result does not depend on which one runs last.
            aData_Generateur_Thermodynamique.Index = aRT_Generateur_Thermodynamique.Index;
            aData_Generateur_Thermodynamique.Name = aRT_Generateur_Thermodynamique.Name;

            // Id_type is always Thermodynamique_Moteur_Gaz, whichever heating or cooling variant
            // is chosen later.
            aData_Generateur_Thermodynamique.Id_type = E_Generateur.Thermodynamique_Moteur_Gaz;

            // le generateur n'est pas raccordé car à  mono service
            aData_Generateur_Thermodynamique.Id_En_Gen = E_Id_En_Gen.Autre;

            // The upstream fluid and upstream source are passed through unchanged. The matrix step
            // sets the downstream fluid (Id_Fl_Aval) instead.
            aData_Generateur_Thermodynamique.Id_Fl_Amont = aRT_Generateur_Thermodynamique.Id_Fl_Amont;
            aData_Generateur_Thermodynamique.Id_Source_Amont = aRT_Generateur_Thermodynamique.Id_Source_Amont;

            aData_Generateur_Thermodynamique.Type_Lim_T = aRT_Generateur_Thermodynamique.Lim_Theta;
            // These two values are provisional. The continuous or non-continuous block below
            // assigns both on every path that does not throw.
            aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin;
            aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin;
            aData_Generateur_Thermodynamique.Paux_uint = aRT_Generateur_Thermodynamique.Paux_uint;
            // Pabs_Nom is seeded with the declared pivot absorbed power. The matrix step replaces
            // it with a cell of the full-load absorbed power matrix.
            aData_Generateur_Thermodynamique.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs_Pivot;
            // Rdim is assigned again further down with the same source value.
            aData_Generateur_Thermodynamique.Rdim = aRT_Generateur_Thermodynamique.Rdim;

            // Valeurs issues du systéme SHEM

            aData_Generateur_Thermodynamique.Idpriorite_Ch = aRT_Generateur_Thermodynamique.Idpriorite_Ch;
            // The heating and cooling priority indexes are copied as given, whichever service this
            // generator serves.
            aData_Generateur_Thermodynamique.Idpriorite_Fr = aRT_Generateur_Thermodynamique.Idpriorite_Fr;
            // The maximum ECS temperature, the nominal downstream ECS temperature and the ECS pump
            // power are copied unchanged from the input.
            aData_Generateur_Thermodynamique.Tecs_max = aRT_Generateur_Thermodynamique.Tecs_max;
            aData_Generateur_Thermodynamique.Taval_ecs_nom = aRT_Generateur_Thermodynamique.Taval_ecs_nom;
            aData_Generateur_Thermodynamique.Ppompe_ECS = aRT_Generateur_Thermodynamique.Ppompe_ECS;
            // Deq never comes from the input. It always takes the conventional class value
            // m_Deq_MG_Conventionnel.
            aData_Generateur_Thermodynamique.Deq = m_Deq_MG_Conventionnel;

            // The ECS pivot efficiency comes from the heating or cooling input according to the
            // service. Any other mode throws here, before any later step runs. The matrix step
            // later replaces this value with a matrix cell.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode14.Pour_Chauffage)
            {
                aData_Generateur_Thermodynamique.Eff_ECS_pivot = aRT_Generateur_Thermodynamique.Eff_ECS_pivot_ch;
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode14.Pour_Refroidissement)
            {
                aData_Generateur_Thermodynamique.Eff_ECS_pivot = aRT_Generateur_Thermodynamique.Eff_ECS_pivot_fr;
            }
            else throw new InputDataException("La valeur prise par Id_FouGen_Mod est inconnue. Choisir entre 1 ou 2", aRT_Generateur_Thermodynamique, "Id_FouGen_Mod");

            //Vérification du bon positionnement des points de charges

            Test_Param_Point_de_charge(aRT_Generateur_Thermodynamique);

            //Gestion des cas suivants :
            // le générateur est en continue, le paramétrage du LRContMin et du CCP LR est alors inactif
            if (aRT_Generateur_Thermodynamique.Fonct_Moteur == E_Fonctionnement_Moteur.Continu)
            {
                // le générateur raccordé en aval ECS ou chauffage est connu avec les valeurs de conso du constructeur OU si le chauffage et l'ECS proviennent de générateurs différents.
                if (aRT_Generateur_Thermodynamique.Statut_CP == E_Valeur_Certifie_Justifiee_Defaut.Justifiee)
                {
                    //En l'absence de données certifiées éditeur, applique la valeur par défaut; le caractère non régulé n'est pas lié au caractère certifiée
                    aData_Generateur_Thermodynamique.LRcontmin = m_LRContMin_MG_Default;
                    // Picks the cooling default for CCP_LRcontmin only when the generator is in
                    // cooling mode; heating takes the general
                    // default.
                    if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode14.Pour_Refroidissement)
                    {
                        // In cooling mode CCP_LRcontmin takes the cooling default
                        // m_CCP_LRContMin_MG_Default_fr. In heating mode it takes
                        // m_CCP_LRContMin_MG_Default. LRcontmin takes the same default in both
                        // modes.
                        aData_Generateur_Thermodynamique.CCP_LRcontmin = m_CCP_LRContMin_MG_Default_fr;
                    }
                    else
                        aData_Generateur_Thermodynamique.CCP_LRcontmin = m_CCP_LRContMin_MG_Default;
                }
                else if (aRT_Generateur_Thermodynamique.Statut_CP == E_Valeur_Certifie_Justifiee_Defaut.Statut_Connu_ou_Mixte)
                {
                    // si les valeurs du moteur ne sont pas connues on applique une correction aux valeurs :
                    // LR ou CCP-LR
                    aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin + m_LRContMin_MG_Correction;
                    // LRcontmin is shifted by adding a correction, while CCP_LRcontmin is scaled
                    // by a multiplying factor. For example, an input LRcontmin of 0.3 with
                    // correction c gives 0.3 + c, and an input CCP of 0.8 with factor k gives 0.8
                    // × k.
                    aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin * m_CcpLRContMin_MG_Correction;
                }
                else if (aRT_Generateur_Thermodynamique.Statut_CP == E_Valeur_Certifie_Justifiee_Defaut.Certifiee)
                {
                    //valeurs certifiées par l'éditeur
                    aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin;
                    // For certified values this writes back what the top of the method already
                    // copied, so both input values pass through unchanged.
                    aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin;
                }
                else throw new InputDataException("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2", aRT_Generateur_Thermodynamique, "Statut_Fonctionnement_Continu");
            }
            else
            {
                // In non-continuous running, both values are set to 1 whatever Statut_CP holds.
                // Statut_CP is not checked on this path, so an unknown status does not throw here.
                aData_Generateur_Thermodynamique.LRcontmin = 1;     // pas pris en compte pour un fonctionement non-continu = forfait
                aData_Generateur_Thermodynamique.CCP_LRcontmin = 1; // pas pris en compte pour un fonctionement non-continu = forfait
            }
            //Calcul des quantités d'énergies dépensées pour pour le fonctionnement du générateur:
            // énergie sotoc au sein du système

            if (aRT_Generateur_Thermodynamique.Statut_Paux0 == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
            {
                // The two tests are separate ifs, not else-if. Id_FouGen_Mod has already been
                // limited to heating or cooling above, so exactly one of them assigns. The
                // defaults are multiplied by 1000 to store watts: a default of 0.2 becomes 200 W.
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode14.Pour_Chauffage)
                    aData_Generateur_Thermodynamique.Paux0 = m_Paux0_ChEcs_MG_Default*1000; // W
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode14.Pour_Refroidissement)
                    aData_Generateur_Thermodynamique.Paux0 = m_Paux0_Fr_MG_Default*1000; // W
            }
            else if (aRT_Generateur_Thermodynamique.Statut_Paux0 == RT_Valeur_Declaree_Defaut.Valeur_Connue)
            {
                // A declared Paux0 is also multiplied by 1000 to give watts, the same conversion
                // as the defaults. For example, 0.15 becomes 150 W.
                aData_Generateur_Thermodynamique.Paux0 = aRT_Generateur_Thermodynamique.Paux0*1000; // W
            }
            else throw new InputDataException("La valeur prise par Statut_Paux0 est inconnue. Choisir entre 1 ou 2", aRT_Generateur_Thermodynamique, "Statut_Paux0");

            // transfert de l'attribut ratio de dimensionnement de COMETH_classe Generateur vers classe 

            aData_Generateur_Thermodynamique.Rdim = aRT_Generateur_Thermodynamique.Rdim;

            // Température de la source froide et coefficient Deq_Rsc

            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode14.Pour_Chauffage || aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode14.Pour_Refroidissement)
            {
                // Dfou0 is set by emitter type: dense floor 32, medium density 19, very low
                // density 6, suspended air layer 2. Any other emitter type leaves Dfou0 at
                // whatever the data object already held. Because Id_FouGen_Mod was checked
                // earlier, the enclosing condition holds whenever execution gets here.
                if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Sol_Dense) aData_Generateur_Thermodynamique.Dfou0 = 32; // mise en oeuvre dans sol béton - Rapport GARTARA 2022 OPTIGAS
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Moyenne_Densite) aData_Generateur_Thermodynamique.Dfou0 = 19; // mise en oeuvre plancher léger - Rapport GARTARA 2022 OPTIGAS
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Tres_Faible_Densite) aData_Generateur_Thermodynamique.Dfou0 = 6; //  OPTIGAS FACADE bois
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Lame_Air_Suspendue) aData_Generateur_Thermodynamique.Dfou0 = 2; // mise en oeuvre aéro-réfrigérant - OPTIGAS RIR un ventilo à vitesse variable  
            }
        }

        #endregion




        /// <summary>
        /// Builds and returns the heating or cooling data class, based on Id_FouGen_Mod. Inside
        /// each branch, a switch on the system variant (water outlet or recycled-air outlet)
        /// chooses the reference coefficients, the matrix builders and the matrix cell read as the
        /// nominal point. An unknown mode or variant throws InputDataException. An unknown
        /// Statut_Paux_uint throws a plain Exception.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible aRT_Generateur_Thermodynamique)
        {
            // Each variant sets both coefficients before passing them to its builders. coef_Pref
            // goes to the performance matrix builder and coef_Peff_ECS to the ECS efficiency
            // builder.
            double coef_Pref, coef_Peff_ECS;
            // Reads the input's pivot position, given as a downstream and an upstream position.
            PointPivot m_Point_Pivot_40_30 = aRT_Generateur_Thermodynamique.PositionValeurPivot;

            int[] positionPivot40_Av_30_Am = { m_Point_Pivot_40_30.PosAval, m_Point_Pivot_40_30.PosAmont };

            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode14.Pour_Chauffage)
            {
                // Heating branch. It uses Sys_Thermo_MG_Ch and sets the downstream maximum and
                // upstream minimum temperature limits.
                COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage aData_Generateur_Thermodynamique = new COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage();
                // Id_Parent_Production_Stockage is set only here and in the cooling branch.
                // Copy_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Mono_Service does not touch
                // it.
                aData_Generateur_Thermodynamique.Id_Parent_Production_Stockage = aRT_Generateur_Thermodynamique.Id_Parent_Production_Stockage;

                aData_Generateur_Thermodynamique.Index = aRT_Generateur_Thermodynamique.Index;
                aData_Generateur_Thermodynamique.Name = aRT_Generateur_Thermodynamique.Name;

                // This call must come before the switch. The switch overwrites Pabs_Nom,
                // Eff_ECS_pivot and Paux_uint, and with the order reversed the raw copied values
                // would win over the matrix-derived ones.
                Copy_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Mono_Service(aRT_Generateur_Thermodynamique, aData_Generateur_Thermodynamique);

                // These start as null and are filled through the builders' ref parameters. The
                // Clone calls below dereference them, so each builder call has to leave them
                // assigned.
                double[] vATe = null, vATs = null;
                double[,] Mperf = null, MEffPAbs = null, MEffPAux = null, MEffECS = null;

                // Both heating variants use the same non-regulated heating operating type. They
                // differ in downstream fluid, coef_Pref, the builders called, the temperature
                // inputs and the matrix cell taken as nominal.
                switch (aRT_Generateur_Thermodynamique.Sys_Thermo_MG_Ch)
                {
                    case (E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage.CTE_GHP_Air_ExtEvap):
                        // Outdoor air to water in heating: coef_Pref is 1.3 and the downstream
                        // fluid is water.
                        coef_Pref = 1.3; // Valeur de référence pour le calcul de Préf pour les GHP eau = 1.30 et GHP air = 1.40
                        aData_Generateur_Thermodynamique.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Thermodynamique_Moteur_Gaz_Chauffage_Non_Regule;
                        aData_Generateur_Thermodynamique.Id_Fl_Aval = E_Id_Fluide.Eau;
                        aData_Generateur_Thermodynamique.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        aData_Generateur_Thermodynamique.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        // Fills the upstream and downstream temperature vectors plus the
                        // performance, full-load absorbed power and full-load auxiliary power
                        // matrices. Status enums are passed as int. The downstream and upstream
                        // temperature selections for this variant are passed as the last two
                        // arguments.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_GHP_air_exterieur_eau_Ch(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Donnee_PC, (int)aRT_Generateur_Thermodynamique.Statut_Val_GUE_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs_Pivot, aRT_Generateur_Thermodynamique.Val_GUE_Pivot, coef_Pref, (int)aRT_Generateur_Thermodynamique.Statut_Val_Paux_uext_Pivot, aRT_Generateur_Thermodynamique.Val_Paux_uext_Pivot, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.Performance, aRT_Generateur_Thermodynamique.Paux_uext, aRT_Generateur_Thermodynamique.Statut_COR, ref vATe, ref vATs, ref Mperf, ref MEffPAbs, ref MEffPAux, (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Eau_Ch, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Eau_Ch);

                        // The arrays are cloned because vATe and vATs are passed by ref again to
                        // the ECS builder below. Cloning gives the data object its own arrays, so
                        // anything that builder does to the locals cannot reach these fields.
                        aData_Generateur_Thermodynamique.Val_Temp_Amont = (double[])vATe.Clone();
                        aData_Generateur_Thermodynamique.Val_Temp_Aval = (double[])vATs.Clone();
                        aData_Generateur_Thermodynamique.Matrice_Performances = (double[,])Mperf.Clone();
                        aData_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])MEffPAbs.Clone();
                        aData_Generateur_Thermodynamique.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])MEffPAux.Clone();
                        // The counts are taken from the cloned vectors, so they always match
                        // Val_Temp_Amont and Val_Temp_Aval.
                        aData_Generateur_Thermodynamique.Nb_Temp_Amont = aData_Generateur_Thermodynamique.Val_Temp_Amont.Length;
                        aData_Generateur_Thermodynamique.Nb_Temp_Aval = aData_Generateur_Thermodynamique.Val_Temp_Aval.Length;
                        // The nominal absorbed power is cell [1, 3] of the full-load absorbed
                        // power matrix. Pn_Gen multiplies it by the performance at the same cell.
                        // For example, an absorbed power of 20 with a performance of 1.3 gives
                        // Pn_Gen = 26.
                        aData_Generateur_Thermodynamique.Pabs_Nom = aData_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3];
                        aData_Generateur_Thermodynamique.Pn_Gen = aData_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * aData_Generateur_Thermodynamique.Matrice_Performances[1, 3];

                        // Both heating variants pass 0.15 to the ECS efficiency builder.
                        coef_Peff_ECS = 0.15;  // Valeur de référence pour le calcul de Peff_ECS pour les GHP eau = 0.5 et GHP air = 0.15
                        // Builds the ECS efficiency matrix from the heating ECS status and pivot
                        // efficiency, reusing vATe and vATs through ref. Both heating variants
                        // also pass Theta_am_moteur_seul.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrice_Eff_ECS_air_exterieur_eau_Ch(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Prod_ECS_ch, (double)aRT_Generateur_Thermodynamique.Eff_ECS_pivot_ch, coef_Peff_ECS, aRT_Generateur_Thermodynamique.Statut_COR, ref vATe, ref vATs, ref MEffECS, (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Eau_Ch, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Eau_Ch, (double)aRT_Generateur_Thermodynamique.Theta_am_moteur_seul);
                        aData_Generateur_Thermodynamique.Matrice_Eff_ECS = (double[,])MEffECS.Clone();
                        // Eff_ECS_pivot is replaced by the ECS matrix cell at the same index used
                        // for Pabs_Nom. This discards the value set by the copy method.
                        aData_Generateur_Thermodynamique.Eff_ECS_pivot = aData_Generateur_Thermodynamique.Matrice_Eff_ECS[1, 3];

                        // A declared Paux_uint is multiplied by 1000. The default is 6% of
                        // Pabs_Nom, so it depends on Pabs_Nom already holding the matrix value
                        // from above. For example, Pabs_Nom = 20000 gives Paux_uint = 1200.
                        if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Connue)
                        {
                            aData_Generateur_Thermodynamique.Paux_uint = aRT_Generateur_Thermodynamique.Paux_uint * 1000;
                        }
                        else if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                        {
                            aData_Generateur_Thermodynamique.Paux_uint = 0.06 * aData_Generateur_Thermodynamique.Pabs_Nom;
                        }
                        else throw new Exception("La valeur prise par Statut_Val_Paux_uint est inconnue. Choisir entre 1 ou 2");
                        break;
                    // Outdoor air to recycled air in heating: coef_Pref is 1.4 and the downstream
                    // fluid is air. The performance builder here also takes Theta_am_moteur_seul.
                    case (E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage.CTE_GHP_Air_ExtEvap_Air_Recyclage):
                        coef_Pref = 1.4; // Valeur de référence pour le calcul de Préf pour les GHP eau = 1.30 et GHP air = 1.40
                        aData_Generateur_Thermodynamique.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Thermodynamique_Moteur_Gaz_Chauffage_Non_Regule;
                        aData_Generateur_Thermodynamique.Id_Fl_Aval = E_Id_Fluide.Air;
                        aData_Generateur_Thermodynamique.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        aData_Generateur_Thermodynamique.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_GHP_air_exterieur_air_recycle_Ch(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Donnee_PC, (int)aRT_Generateur_Thermodynamique.Statut_Val_GUE_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs_Pivot, aRT_Generateur_Thermodynamique.Val_GUE_Pivot, coef_Pref, (int)aRT_Generateur_Thermodynamique.Statut_Val_Paux_uext_Pivot, aRT_Generateur_Thermodynamique.Val_Paux_uext_Pivot, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.Performance, aRT_Generateur_Thermodynamique.Paux_uext, aRT_Generateur_Thermodynamique.Statut_COR, ref vATe, ref vATs, ref Mperf, ref MEffPAbs, ref MEffPAux, (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Air_Recycle_Ch, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Air_Recycle_Ch, (double)aRT_Generateur_Thermodynamique.Theta_am_moteur_seul);

                        // These clones serve the same purpose as in the water variant: vATe and
                        // vATs are handed to the ECS builder by ref right after.
                        aData_Generateur_Thermodynamique.Val_Temp_Amont = (double[])vATe.Clone();
                        aData_Generateur_Thermodynamique.Val_Temp_Aval = (double[])vATs.Clone();
                        aData_Generateur_Thermodynamique.Matrice_Performances = (double[,])Mperf.Clone();
                        aData_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])MEffPAbs.Clone();
                        aData_Generateur_Thermodynamique.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])MEffPAux.Clone();
                        aData_Generateur_Thermodynamique.Nb_Temp_Amont = aData_Generateur_Thermodynamique.Val_Temp_Amont.Length;
                        aData_Generateur_Thermodynamique.Nb_Temp_Aval = aData_Generateur_Thermodynamique.Val_Temp_Aval.Length;
                        // This heating variant reads its nominal point from cell [3, 3], not [1,
                        // 3]. Pabs_Nom, Pn_Gen and Eff_ECS_pivot all use that cell.
                        aData_Generateur_Thermodynamique.Pabs_Nom = aData_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3];
                        aData_Generateur_Thermodynamique.Pn_Gen = aData_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * aData_Generateur_Thermodynamique.Matrice_Performances[3, 3];

                        coef_Peff_ECS = 0.15;  // Valeur de référence pour le calcul de Peff_ECS pour les GHP eau = 0.5 et GHP air = 0.15
                        // This builder uses the recycled-air temperature selections and
                        // Theta_am_moteur_seul, together with the heating ECS status and pivot
                        // efficiency.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrice_Eff_ECS_air_exterieur_air_recycle_Ch(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Prod_ECS_ch, (double)aRT_Generateur_Thermodynamique.Eff_ECS_pivot_ch, coef_Peff_ECS, aRT_Generateur_Thermodynamique.Statut_COR, ref vATe, ref vATs, ref MEffECS, (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Air_Recycle_Ch, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Air_Recycle_Ch, (double)aRT_Generateur_Thermodynamique.Theta_am_moteur_seul);
                        aData_Generateur_Thermodynamique.Matrice_Eff_ECS = (double[,])MEffECS.Clone();
                        // The ECS pivot efficiency is taken from the same [3, 3] cell as the
                        // nominal absorbed power.
                        aData_Generateur_Thermodynamique.Eff_ECS_pivot = aData_Generateur_Thermodynamique.Matrice_Eff_ECS[3, 3];

                        if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Connue)
                        {
                            aData_Generateur_Thermodynamique.Paux_uint = aRT_Generateur_Thermodynamique.Paux_uint * 1000;
                        }
                        else if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                        {
                            // The default is again 6% of the matrix-derived Pabs_Nom, so this line
                            // must stay after the Pabs_Nom assignment.
                            aData_Generateur_Thermodynamique.Paux_uint = 0.06 * aData_Generateur_Thermodynamique.Pabs_Nom;
                        }
                        else throw new Exception("La valeur prise par Statut_Val_Paux_uint est inconnue. Choisir entre 1 ou 2");
                        break;
                    default:
                        // Any other heating variant throws, and the data object built so far is
                        // discarded.
                        throw new InputDataException("Le type de générateur thermodynamique de chauffage que vous souhaitez n'est pas disponible.", aRT_Generateur_Thermodynamique);
                }

                // The heating branch returns its object here, so the cooling branch never runs for
                // it.
                return aData_Generateur_Thermodynamique;
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode14.Pour_Refroidissement)
            {
                // Cooling branch. It uses Sys_Thermo_MG_Fr and, unlike heating, copies the
                // upstream maximum and downstream minimum temperature limits.
                COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement aData_Generateur_Thermodynamique = new COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement();
                aData_Generateur_Thermodynamique.Id_Parent_Production_Stockage = aRT_Generateur_Thermodynamique.Id_Parent_Production_Stockage;

                aData_Generateur_Thermodynamique.Index = aRT_Generateur_Thermodynamique.Index;
                aData_Generateur_Thermodynamique.Name = aRT_Generateur_Thermodynamique.Name;

                // As in the heating branch, the copy has to come before the switch, which
                // overwrites Pabs_Nom, Eff_ECS_pivot and Paux_uint.
                Copy_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Mono_Service(aRT_Generateur_Thermodynamique, aData_Generateur_Thermodynamique);

                double[] vATe = null, vATs = null;
                double[,] Mperf = null, MEffPAbs = null, MEffPAux = null, MEffECS = null;

                // Both cooling variants use the same non-regulated cooling operating type. Neither
                // of their builder calls passes Theta_am_moteur_seul.
                switch (aRT_Generateur_Thermodynamique.Sys_Thermo_MG_Fr)
                {
                    case (E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement.CTE_GHP_Air_ExtEvap):
                        // Outdoor air to water in cooling: coef_Pref is 1.00 and the downstream
                        // fluid is water.
                        coef_Pref = 1.00; // Valeur de référence pour le calcul de Préf pour les GHP eau = 1.00 et GHP air = 1.25
                        aData_Generateur_Thermodynamique.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Thermodynamique_Moteur_Gaz_Refroidissement_Non_Regule;
                        aData_Generateur_Thermodynamique.Id_Fl_Aval = E_Id_Fluide.Eau;
                        aData_Generateur_Thermodynamique.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
                        aData_Generateur_Thermodynamique.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;
                        // This builder takes the cooling temperature selections for the water
                        // outlet. Its outputs come back through the same ref locals as in heating.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_GHP_air_exterieur_eau_Fr(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Donnee_PC, (int)aRT_Generateur_Thermodynamique.Statut_Val_GUE_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs_Pivot, aRT_Generateur_Thermodynamique.Val_GUE_Pivot, coef_Pref, (int)aRT_Generateur_Thermodynamique.Statut_Val_Paux_uext_Pivot, aRT_Generateur_Thermodynamique.Val_Paux_uext_Pivot, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.Performance, aRT_Generateur_Thermodynamique.Paux_uext, aRT_Generateur_Thermodynamique.Statut_COR, ref vATe, ref vATs, ref Mperf, ref MEffPAbs, ref MEffPAux, (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Eau_Fr, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Eau_Fr);

                        // The vectors are cloned before the ECS builder gets the same locals by
                        // ref.
                        aData_Generateur_Thermodynamique.Val_Temp_Amont = (double[])vATe.Clone();
                        aData_Generateur_Thermodynamique.Val_Temp_Aval = (double[])vATs.Clone();
                        aData_Generateur_Thermodynamique.Matrice_Performances = (double[,])Mperf.Clone();
                        aData_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])MEffPAbs.Clone();
                        aData_Generateur_Thermodynamique.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])MEffPAux.Clone();
                        aData_Generateur_Thermodynamique.Nb_Temp_Amont = aData_Generateur_Thermodynamique.Val_Temp_Amont.Length;
                        aData_Generateur_Thermodynamique.Nb_Temp_Aval = aData_Generateur_Thermodynamique.Val_Temp_Aval.Length;
                        // The cooling water variant reads its nominal point from cell [1, 3].
                        aData_Generateur_Thermodynamique.Pabs_Nom = aData_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3];
                        aData_Generateur_Thermodynamique.Pn_Gen = aData_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * aData_Generateur_Thermodynamique.Matrice_Performances[1, 3];

                        // Both cooling variants pass 0.50 to the ECS efficiency builder.
                        coef_Peff_ECS = 0.50; // Valeur de référence pour le calcul de Peff_ECS pour les GHP eau = 0.5 et GHP air = 0.15
                        // The ECS matrix comes from the cooling ECS status and the cooling pivot
                        // efficiency, with the water-outlet temperature selections.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrice_Eff_ECS_air_exterieur_eau_Fr(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Prod_ECS_fr, (double)aRT_Generateur_Thermodynamique.Eff_ECS_pivot_fr, coef_Peff_ECS, aRT_Generateur_Thermodynamique.Statut_COR, ref vATe, ref vATs, ref MEffECS, (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Eau_Fr, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Eau_Fr);
                        aData_Generateur_Thermodynamique.Matrice_Eff_ECS = (double[,])MEffECS.Clone();
                        // The ECS pivot efficiency is taken from the same [1, 3] cell as Pabs_Nom.
                        aData_Generateur_Thermodynamique.Eff_ECS_pivot = aData_Generateur_Thermodynamique.Matrice_Eff_ECS[1, 3];

                        if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Connue)
                        {
                            aData_Generateur_Thermodynamique.Paux_uint = aRT_Generateur_Thermodynamique.Paux_uint * 1000;
                        }
                        else if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                        {
                            // The default is 6% of the matrix-derived Pabs_Nom, for example 0.06 ×
                            // 15000 = 900.
                            aData_Generateur_Thermodynamique.Paux_uint = 0.06 * aData_Generateur_Thermodynamique.Pabs_Nom;
                        }
                        else throw new Exception("La valeur prise par Statut_Val_Paux_uint est inconnue. Choisir entre 1 ou 2");
                        break;
                    case (E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement.CTE_GHP_Air_ExtEvap_Air_Recyclage):
                        // Outdoor air to recycled air in cooling: coef_Pref is 1.25 and the
                        // downstream fluid is air.
                        coef_Pref = 1.25; // Valeur de référence pour le calcul de Préf pour les GHP eau = 1.00 et GHP air = 1.25
                        aData_Generateur_Thermodynamique.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Thermodynamique_Moteur_Gaz_Refroidissement_Non_Regule;
                        aData_Generateur_Thermodynamique.Id_Fl_Aval = E_Id_Fluide.Air;
                        aData_Generateur_Thermodynamique.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
                        aData_Generateur_Thermodynamique.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;
                        // Same outputs as the other builders, using the recycled-air cooling
                        // temperature selections.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_GHP_air_exterieur_air_recycle_Fr(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Donnee_PC, (int)aRT_Generateur_Thermodynamique.Statut_Val_GUE_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs_Pivot, aRT_Generateur_Thermodynamique.Val_GUE_Pivot, coef_Pref, (int)aRT_Generateur_Thermodynamique.Statut_Val_Paux_uext_Pivot, aRT_Generateur_Thermodynamique.Val_Paux_uext_Pivot, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.Performance, aRT_Generateur_Thermodynamique.Paux_uext, aRT_Generateur_Thermodynamique.Statut_COR, ref vATe, ref vATs, ref Mperf, ref MEffPAbs, ref MEffPAux, (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Air_Recycle_Fr, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Air_Recycle_Fr);

                        aData_Generateur_Thermodynamique.Val_Temp_Amont = (double[])vATe.Clone();
                        aData_Generateur_Thermodynamique.Val_Temp_Aval = (double[])vATs.Clone();
                        aData_Generateur_Thermodynamique.Matrice_Performances = (double[,])Mperf.Clone();
                        aData_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])MEffPAbs.Clone();
                        aData_Generateur_Thermodynamique.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])MEffPAux.Clone();
                        aData_Generateur_Thermodynamique.Nb_Temp_Amont = aData_Generateur_Thermodynamique.Val_Temp_Amont.Length;
                        aData_Generateur_Thermodynamique.Nb_Temp_Aval = aData_Generateur_Thermodynamique.Val_Temp_Aval.Length;
                        // Unlike the heating recycled-air variant, the cooling recycled-air
                        // variant reads cell [1, 3].
                        aData_Generateur_Thermodynamique.Pabs_Nom = aData_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3];
                        aData_Generateur_Thermodynamique.Pn_Gen = aData_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * aData_Generateur_Thermodynamique.Matrice_Performances[1, 3];

                        coef_Peff_ECS = 0.50; // Valeur de référence pour le calcul de Peff_ECS pour les GHP eau = 0.5 et GHP air = 0.15
                        // The ECS matrix comes from the cooling ECS status and pivot efficiency,
                        // with the recycled-air cooling temperature selections.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrice_Eff_ECS_air_exterieur_air_recycle_Fr(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Prod_ECS_fr, (double)aRT_Generateur_Thermodynamique.Eff_ECS_pivot_fr, coef_Peff_ECS, aRT_Generateur_Thermodynamique.Statut_COR, ref vATe, ref vATs, ref MEffECS, (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Air_Recycle_Fr, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Air_Recycle_Fr);
                        aData_Generateur_Thermodynamique.Matrice_Eff_ECS = (double[,])MEffECS.Clone();
                        // The ECS pivot efficiency is taken from cell [1, 3], the same cell as
                        // Pabs_Nom.
                        aData_Generateur_Thermodynamique.Eff_ECS_pivot = aData_Generateur_Thermodynamique.Matrice_Eff_ECS[1, 3];

                        if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Connue)
                        {
                            aData_Generateur_Thermodynamique.Paux_uint = aRT_Generateur_Thermodynamique.Paux_uint * 1000;
                        }
                        else if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                        {
                            // The default is again 6% of the matrix-derived Pabs_Nom, so this line
                            // must stay after the Pabs_Nom assignment.
                            aData_Generateur_Thermodynamique.Paux_uint = 0.06 * aData_Generateur_Thermodynamique.Pabs_Nom;
                        }
                        else throw new Exception("La valeur prise par Statut_Val_Paux_uint est inconnue. Choisir entre 1 ou 2");
                        break;
                    default:
                        // Any other cooling variant throws, and the data object built so far is
                        // discarded.
                        throw new InputDataException("Le type de générateur thermodynamique de refroidissement que vous souhaitez n'est pas disponible.", aRT_Generateur_Thermodynamique);
                }

                // Returned as the base COMETH_Data_Generateur type, like the heating branch.
                return aData_Generateur_Thermodynamique;
            }
            else
                throw new InputDataException("Les générateurs thermodynamiques ne peuvent être que mono-service chauffage, refroidissement ou ECS", aRT_Generateur_Thermodynamique, "Id_FouGen_Mod");
        }
        #region Pour les générateurs PAC_CO2

        public COMETH_Data_Generateur Create_Generateur_Thermodynamique_PAC_CO2(PAC_CO2_Data aRT_Generateur_Thermodynamique)
        {
            COMETH_Data_Generateur aData_Generateur_Thermodynamique = new COMETH_Data_Generateur();

            return aData_Generateur_Thermodynamique; 
        }
        #endregion
    }
}
