/*
 * Turns solar-loop, direct electric and electric heat-pump input records into the COMETH generator
 * objects the engine uses. Each solar builder first rejects near masks, then converts the
 * remaining masks and finds the orientation index from the shared lists of orientation angles.
 * After that it sets the sensitivity-adjusted collector area, the efficiency coefficients and
 * fixed derived values. The heat-pump routine writes into an object the caller supplies rather
 * than building one. Its checks on partial-load data and auxiliary share run after both
 * LRcontmin/CCP_LRcontmin and Taux have been resolved, so the order of its blocks matters.
 */
using System;
using System.Collections.Generic;

using RE2020.Core;

namespace RE2020.Services.PreProcessing
{
    internal partial class Prepro_Generateur_Service
    {
        #region Methods
        #region Private - Generateur PV CALOSOL

        /// <summary>
        /// Fills in the same input object, seen as NORBEMEX_Data_Boucle_Solaire, with a fresh mask
        /// collection, mask indices and an orientation index, and returns it;
        /// aType_Etude_Sensibilite is not read here.
        /// </summary>
        private NORBEMEX_Data_Boucle_Solaire Create_Generateur_Boucle_Solaire_Extension(IRT_Data_Boucle_Solaire aRT_Data_Boucle_Solaire, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // The caller must pass an object that also implements NORBEMEX_Data_Boucle_Solaire,
            // otherwise the cast yields null and the next line throws. The same instance is filled
            // in and returned.
            NORBEMEX_Data_Boucle_Solaire Result = aRT_Data_Boucle_Solaire as NORBEMEX_Data_Boucle_Solaire;
            // A new collection is created on each call, so any masks converted by an earlier call
            // on this object are dropped.
            Result.COMETH_Masque_Collection = new COMETH_Data_Masque_Collection();
            int[] Id_Mas = null;
            if (aRT_Data_Boucle_Solaire.Masque_Collection != null)
            {
                foreach (RT_Data_Masque aRT_Data_Masque in aRT_Data_Boucle_Solaire.Masque_Collection)
                {
                    // Any near mask, whether vertical right, vertical left or horizontal, stops
                    // the whole build before any mask is converted, so the collection stays empty
                    // when this throws.
                    if (aRT_Data_Masque is RT_Data_Masque_Vert_Droite || aRT_Data_Masque is RT_Data_Masque_Vert_Gauche || aRT_Data_Masque is RT_Data_Masque_Horizontal)
                    {
                        throw new InputDataException("Les masques proches sont interdis sur les boucles solaires");
                    }
                }
                // Convert_Data_Masque fills Result.COMETH_Masque_Collection and returns the mask
                // indices, using the loop's own Alpha/Beta together with the shared orientation
                // lists.
                Id_Mas = new PreproRTServiceMasque().Convert_Data_Masque(Result.COMETH_Masque_Collection, aRT_Data_Boucle_Solaire.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aRT_Data_Boucle_Solaire.Alpha, aRT_Data_Boucle_Solaire.Beta, aE_Mode_de_calcul);
            }
            else { Id_Mas = new int[0]; }
            Result.Id_Mas = Id_Mas;
            // The orientation index comes from matching the loop's Alpha/Beta against the shared
            // orientation lists passed in by the caller.
            Result.Id_Ori = new Outils_Data().FindOrientation(aRT_Data_Boucle_Solaire.Alpha, aRT_Data_Boucle_Solaire.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);

            return Result;
        }

        /// <summary>
        /// Does the same as the solar-loop extension, but first stores the mask collection, the
        /// orientation lists and the calculation mode on the object viewed as T5_Twido_Data.
        /// </summary>
        private NORBEMEX_Data_Boucle_Solaire Create_Generateur_T5Twido_Extension(IRT_Data_Boucle_Solaire aRT_Data_Boucle_Solaire, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // The argument must be both a NORBEMEX_Data_Boucle_Solaire and a T5_Twido_Data: a
            // failed 'as' leaves Result null, and the explicit casts below throw
            // InvalidCastException.
            NORBEMEX_Data_Boucle_Solaire Result = aRT_Data_Boucle_Solaire as NORBEMEX_Data_Boucle_Solaire;
            Result.COMETH_Masque_Collection = new COMETH_Data_Masque_Collection();

            // The four assignments run before the mask check and conversion, so they are already
            // set even when a near mask then throws.
            int[] Id_Mas = null;
            ((T5_Twido_Data)(object)aRT_Data_Boucle_Solaire).aCollect_COMETH_Data_Masque_Collection = Result.COMETH_Masque_Collection;
            ((T5_Twido_Data)(object)aRT_Data_Boucle_Solaire).aCollect_Ori_Alpha = aCollect_Ori_Alpha;
            ((T5_Twido_Data)(object)aRT_Data_Boucle_Solaire).aCollect_Ori_Beta = aCollect_Ori_Beta;
            ((T5_Twido_Data)(object)aRT_Data_Boucle_Solaire).aMode = aE_Mode_de_calcul;
            // The rule on near masks is the same as for solar loops; only the message differs.
            if (aRT_Data_Boucle_Solaire.Masque_Collection != null)
            {
                foreach (RT_Data_Masque aRT_Data_Masque in aRT_Data_Boucle_Solaire.Masque_Collection)
                {
                    if (aRT_Data_Masque is RT_Data_Masque_Vert_Droite || aRT_Data_Masque is RT_Data_Masque_Vert_Gauche || aRT_Data_Masque is RT_Data_Masque_Horizontal)
                    {
                        throw new InputDataException("Les masques proches sont interdis sur les PV Twido");
                    }
                }
                Id_Mas = new PreproRTServiceMasque().Convert_Data_Masque(Result.COMETH_Masque_Collection, aRT_Data_Boucle_Solaire.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aRT_Data_Boucle_Solaire.Alpha, aRT_Data_Boucle_Solaire.Beta, aE_Mode_de_calcul);
            }
            else { Id_Mas = new int[0]; }
            Result.Id_Mas = Id_Mas;
            // The orientation index is computed even when there are no masks, exactly as in the
            // solar-loop extension.
            Result.Id_Ori = new Outils_Data().FindOrientation(aRT_Data_Boucle_Solaire.Alpha, aRT_Data_Boucle_Solaire.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);

            return Result;
        }

        /// <summary>
        /// Builds a new non-PCAD COMETH solar loop from the input record, so unlike the extension
        /// methods the input is not modified.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Boucle_Solaire(RT_Data_Source_Ballon_Base_Boucle_Solaire aRT_Data_Base_Generateur_Boucle_Solaire, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {

            COMETH_Data_Boucle_Solaire Result = new COMETH_Data_Boucle_Solaire();
            Result.Index = aRT_Data_Base_Generateur_Boucle_Solaire.Index;
            Result.COMETH_Masque_Collection = new COMETH_Data_Masque_Collection();

            // Id_Mas starts as null and stays null when Masque_Collection is null, so
            // Result.Id_Mas is null in that case rather than an empty array.
            int[] Id_Mas = null;
            // This if guards only the foreach that follows. The null check is repeated below for
            // the conversion.
            if (aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection != null)
            foreach (RT_Data_Masque aRT_Data_Masque in aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection)
            {
                if (aRT_Data_Masque is RT_Data_Masque_Vert_Droite || aRT_Data_Masque is RT_Data_Masque_Vert_Gauche || aRT_Data_Masque is RT_Data_Masque_Horizontal)
                {
                    // This exception also carries the input record, unlike the one in the
                    // extension methods.
                    throw new InputDataException("Les masques proches sont interdis sur les boucles solaires", aRT_Data_Base_Generateur_Boucle_Solaire);
                }
            }
            if(aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection != null)
            {
                Id_Mas = new PreproRTServiceMasque().Convert_Data_Masque(Result.COMETH_Masque_Collection, aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aRT_Data_Base_Generateur_Boucle_Solaire.Alpha, aRT_Data_Base_Generateur_Boucle_Solaire.Beta, aE_Mode_de_calcul);
            }
            // This is null when there are no masks; otherwise it is the index array returned by
            // the conversion.
            Result.Id_Mas = Id_Mas;
            Result.Id_Ori = new Outils_Data().FindOrientation(aRT_Data_Base_Generateur_Boucle_Solaire.Alpha, aRT_Data_Base_Generateur_Boucle_Solaire.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);

            //PreRAU 06.08.02
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Surf_Capteur_Sol_Aug)
            {
                Result.a = aRT_Data_Base_Generateur_Boucle_Solaire.A * 1.1;
            }
            else if(aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Surf_Capteur_Sol_Dim)
            {
                Result.a = aRT_Data_Base_Generateur_Boucle_Solaire.A * 0.9;
            }
            else
            {
                Result.a = aRT_Data_Base_Generateur_Boucle_Solaire.A;
            }

            // Certified coefficients are copied from the input only when the status is exactly
            // Valeur_Certifiee_Boucle_Solaire. Every other status falls through to the
            // per-collector defaults.
            if(aRT_Data_Base_Generateur_Boucle_Solaire.Valeur_Certifiee_Defaut_Boucle_Solaire == E_Valeur_Certifiee_Defaut_Boucle_Solaire.Valeur_Certifiee_Boucle_Solaire)
            {
                Result.Eta = aRT_Data_Base_Generateur_Boucle_Solaire.Eta;
                Result.a_1 = aRT_Data_Base_Generateur_Boucle_Solaire.a1;
                Result.a_2 = aRT_Data_Base_Generateur_Boucle_Solaire.a2;
            }
            else
            {
                // The default Eta is 0.6 for all three collector types, and a_2 is 0 for all of
                // them; only a_1 differs, at 20, 6 or 3.
                switch (aRT_Data_Base_Generateur_Boucle_Solaire.Type_Capteur_Boucle_Solaire)
                {
                    case E_Type_Capteur_Boucle_Solaire.Capteur_Non_Vitre:
                        Result.Eta = 0.6;
                        Result.a_1 = 20;
                        Result.a_2 = 0;
                        break;
                    case E_Type_Capteur_Boucle_Solaire.Capteur_Vitre:
                        Result.Eta = 0.6;
                        Result.a_1 = 6;
                        Result.a_2 = 0;
                        break;
                    case E_Type_Capteur_Boucle_Solaire.Capteur_Tubulaire:
                        Result.Eta = 0.6;
                        Result.a_1 = 3;
                        Result.a_2 = 0;
                        break;
                    // An unset or unlisted collector type is reported against the
                    // Type_Capteur_Boucle_Solaire field, and only when defaults are needed.
                    default:
                        throw new InputDataException("Le type de capteur solaire n'est pas renseigné", aRT_Data_Base_Generateur_Boucle_Solaire, "Type_Capteur_Boucle_Solaire");
                }
            }

            Result.Is_PCAD = false;
            // These two flags are booleans derived from comparing the input enums, so every other
            // enum value maps to false.
            Result.Is_avec_echangeur = aRT_Data_Base_Generateur_Boucle_Solaire.Is_avec_echangeur == E_Presence_Echangeur.Avec_Echangeur;
            Result.Is_regulateur_temperature = aRT_Data_Base_Generateur_Boucle_Solaire.Mode_Regul_BS == E_Mode_Regulation_Boucle_Solaire.Regulation_Rayonnement_Solaire;
            Result.k_theta = aRT_Data_Base_Generateur_Boucle_Solaire.K_theta;
            Result.p_np = aRT_Data_Base_Generateur_Boucle_Solaire.P_np;
            Result.ua_te = aRT_Data_Base_Generateur_Boucle_Solaire.UA_te;
            Result.ua_ti = aRT_Data_Base_Generateur_Boucle_Solaire.UA_ti;

            //statiques
            Result.Id_type = E_Generateur.Generateur_ECS_Effet_Joule_Direct;
            // mCp and ua_hx scale with the area that has already been adjusted, so they follow the
            // sensitivity study. For example, a = 11 gives mCp = 638 and ua_hx = 1100.
            Result.mCp = 58.0 * Result.a;
            Result.alpha_p = 0.5;
            Result.ua_hx = 100.0 * Result.a;
            Result.Isr_min = 200.0;
            // delta_theta_reg is the only value in this block taken from the input; the others are
            // fixed.
            Result.delta_theta_reg = aRT_Data_Base_Generateur_Boucle_Solaire.delta_theta_reg;

            //Transco Th-BCE
            Result.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
            Result.Id_Fl_Aval = E_Id_Fluide.Fluide;
            Result.Id_En_Gen = E_Id_En_Gen.Electricite;

            return Result;
        }
        /// <summary>
        /// This overload for RT_Data_Boucle_Solaire_ProdCAD repeats the solar-loop build step by
        /// step. It differs only in setting Is_PCAD to true and using 84 instead of 58 as the mCp
        /// factor per unit of area.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Boucle_Solaire(RT_Data_Boucle_Solaire_ProdCAD aRT_Data_Base_Generateur_Boucle_Solaire, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Boucle_Solaire Result = new COMETH_Data_Boucle_Solaire();
            Result.Index = aRT_Data_Base_Generateur_Boucle_Solaire.Index;
            Result.COMETH_Masque_Collection = new COMETH_Data_Masque_Collection();

            // As in the other overload, a null mask collection leaves Id_Mas null.
            int[] Id_Mas = null;
            if (aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection != null)
            foreach (RT_Data_Masque aRT_Data_Masque in aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection)
            {
                if (aRT_Data_Masque is RT_Data_Masque_Vert_Droite || aRT_Data_Masque is RT_Data_Masque_Vert_Gauche || aRT_Data_Masque is RT_Data_Masque_Horizontal)
                {
                    throw new InputDataException("Les masques proches sont interdis sur les boucles solaires", aRT_Data_Base_Generateur_Boucle_Solaire);
                }
            }
            // The conversion runs only after the loop above has found no near mask.
            if (aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection != null)
            {
                Id_Mas = new PreproRTServiceMasque().Convert_Data_Masque(Result.COMETH_Masque_Collection, aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aRT_Data_Base_Generateur_Boucle_Solaire.Alpha, aRT_Data_Base_Generateur_Boucle_Solaire.Beta, aE_Mode_de_calcul);
            }
            Result.Id_Mas = Id_Mas;
            Result.Id_Ori = new Outils_Data().FindOrientation(aRT_Data_Base_Generateur_Boucle_Solaire.Alpha, aRT_Data_Base_Generateur_Boucle_Solaire.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);

            //PreRAU 06.08.02
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Surf_Capteur_Sol_Aug)
            {
                // The area is scaled the same way, by ×1.1, ×0.9 or ×1, depending on the
                // sensitivity study type.
                Result.a = aRT_Data_Base_Generateur_Boucle_Solaire.A * 1.1;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Surf_Capteur_Sol_Dim)
            {
                Result.a = aRT_Data_Base_Generateur_Boucle_Solaire.A * 0.9;
            }
            else
            {
                Result.a = aRT_Data_Base_Generateur_Boucle_Solaire.A;
            }

            // Any status other than Valeur_Certifiee_Boucle_Solaire uses the default coefficients
            // chosen by collector type below.
            if (aRT_Data_Base_Generateur_Boucle_Solaire.Valeur_Certifiee_Defaut_Boucle_Solaire == E_Valeur_Certifiee_Defaut_Boucle_Solaire.Valeur_Certifiee_Boucle_Solaire)
            {
                Result.Eta = aRT_Data_Base_Generateur_Boucle_Solaire.Eta;
                Result.a_1 = aRT_Data_Base_Generateur_Boucle_Solaire.a1;
                Result.a_2 = aRT_Data_Base_Generateur_Boucle_Solaire.a2;
            }
            else
            {
                switch (aRT_Data_Base_Generateur_Boucle_Solaire.Type_Capteur_Boucle_Solaire)
                {
                    case E_Type_Capteur_Boucle_Solaire.Capteur_Non_Vitre:
                        Result.Eta = 0.6;
                        Result.a_1 = 20;
                        Result.a_2 = 0;
                        break;
                    case E_Type_Capteur_Boucle_Solaire.Capteur_Vitre:
                        Result.Eta = 0.6;
                        Result.a_1 = 6;
                        Result.a_2 = 0;
                        break;
                    case E_Type_Capteur_Boucle_Solaire.Capteur_Tubulaire:
                        Result.Eta = 0.6;
                        Result.a_1 = 3;
                        Result.a_2 = 0;
                        break;
                    default:
                        throw new InputDataException("Le type de capteur solaire n'est pas renseigné", aRT_Data_Base_Generateur_Boucle_Solaire, "Type_Capteur_Boucle_Solaire");
                }
            }
            
            // Is_PCAD true is what marks this loop as the ProdCAD variant for later stages.
            Result.Is_PCAD = true;
            Result.Is_avec_echangeur = aRT_Data_Base_Generateur_Boucle_Solaire.Is_avec_echangeur == E_Presence_Echangeur.Avec_Echangeur;
            Result.Is_regulateur_temperature = aRT_Data_Base_Generateur_Boucle_Solaire.Mode_Regul_BS == E_Mode_Regulation_Boucle_Solaire.Regulation_Rayonnement_Solaire;
            Result.k_theta = aRT_Data_Base_Generateur_Boucle_Solaire.K_theta;
            Result.p_np = aRT_Data_Base_Generateur_Boucle_Solaire.P_np;
            Result.ua_te = aRT_Data_Base_Generateur_Boucle_Solaire.UA_te;
            Result.ua_ti = aRT_Data_Base_Generateur_Boucle_Solaire.UA_ti;

            //statiques
            Result.Id_type = E_Generateur.Generateur_ECS_Effet_Joule_Direct;
            // For example, a = 10 gives mCp = 840 here, against 580 for the non-PCAD loop, while
            // ua_hx is 1000 for both.
            Result.mCp = 84.0 * Result.a;
            Result.alpha_p = 0.5;
            Result.ua_hx = 100.0 * Result.a;
            Result.Isr_min = 200.0;
            Result.delta_theta_reg = aRT_Data_Base_Generateur_Boucle_Solaire.delta_theta_reg;

            //Transco Th-BCE
            Result.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
            Result.Id_Fl_Aval = E_Id_Fluide.Fluide;
            Result.Id_En_Gen = E_Id_En_Gen.Electricite;

            return Result;
        }
        #endregion
        #region Private - Generateur Effet Joule

        #region Generlalisations

        /// <summary>
        /// Maps a direct electric generator record onto a new COMETH electric generator, scaling
        /// the power and fixing the energy type, generator type and downstream temperature bounds.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Generique_Electrique(RT_Data_Generateur_Effet_Joule aRT_Data_Generateur_Electrique)
        {
            COMETH_Data_Generateur_Electrique Result = new COMETH_Data_Generateur_Electrique
            {
                Index = aRT_Data_Generateur_Electrique.Index,
                Id_Parent_Production_Stockage = aRT_Data_Generateur_Electrique.Id_Parent_Production_Stockage,
                Name = aRT_Data_Generateur_Electrique.Name,
                Pn_Gen = aRT_Data_Generateur_Electrique.Pmax * 1000.0,
                Rdim = aRT_Data_Generateur_Electrique.Rdim,
                Id_type = E_Generateur.Generateur_Effet_Joule_Direct,
                Id_En_Gen = E_Id_En_Gen.Electricite,
                Id_Fou_Gen = (RT_Types_Fonctionnements_Generateur)aRT_Data_Generateur_Electrique.Id_Fou_Gen,
                Nb_Temp_Aval = 2,
                Theta_max_av_IGen = 1000.0,
                Theta_min_av_IGen = -273.0
            };
            // The fluid is chosen from the mode already cast: ECS gives Fluide, and every other
            // mode, heating included, gives Air.
            Result.Id_Fl_Aval = Result.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS ? E_Id_Fluide.Fluide : E_Id_Fluide.Air;
            Result.Idpriorite_Ch = aRT_Data_Generateur_Electrique.Idpriorite_Ch;
            Result.Idpriorite_Ecs = aRT_Data_Generateur_Electrique.Idpriorite_Ecs;
            Result.Id_Saisonnier_ECS = aRT_Data_Generateur_Electrique.Id_Saisonnier_ECS;
            return Result;
        }
        #endregion
        #endregion
        #region Private - Generateur Thermodynamique Algemene

        /// <summary>
        /// Copies an electric heat pump record into the target object and resolves LRcontmin,
        /// CCP_LRcontmin and Taux from their status flags. It then checks them for consistency and
        /// sets the compressor mode, the temperature-limit type, Rdim and Dfou0.
        /// </summary>
        public void Copy_Generateur_Thermodynamique_Algo_RT(RT_Data_Generateur_Thermodynamique_Elec_NonReversible aRT_Generateur_Thermodynamique, COMETH_Data_Generateur_Thermodynamique_Elec_MonoPoste aData_Generateur_Thermodynamique)
        {
            aData_Generateur_Thermodynamique.Index = aRT_Generateur_Thermodynamique.Index;
            //transco Th-bce
            aData_Generateur_Thermodynamique.Id_type = aRT_Generateur_Thermodynamique.Cat_Gen;
            aData_Generateur_Thermodynamique.Id_En_Gen = E_Id_En_Gen.Electricite;
            //{modification 21/08/2023 (distinction AMONT <-> AVAL) pour PAC générateur thermo RT}
            aData_Generateur_Thermodynamique.Id_Fl_Amont = aRT_Generateur_Thermodynamique.Id_Fl_Amont;
            aData_Generateur_Thermodynamique.Id_Source_Amont = aRT_Generateur_Thermodynamique.Id_Source_Amont;
            //statiques
            aData_Generateur_Thermodynamique.Deq = this.m_Deq_Conventionnel;
            aData_Generateur_Thermodynamique.Idpriorite_Ch = aRT_Generateur_Thermodynamique.Idpriorite_Ch;
            aData_Generateur_Thermodynamique.Idpriorite_Fr = aRT_Generateur_Thermodynamique.Idpriorite_Fr;
            aData_Generateur_Thermodynamique.Idpriorite_Ecs = aRT_Generateur_Thermodynamique.Idpriorite_Ecs;
            aData_Generateur_Thermodynamique.Id_Saisonnier_ECS = aRT_Generateur_Thermodynamique.Id_Saisonnier_ECS;

            // Test_Param_Point_de_charge is called on the input before any partial-load value is
            // resolved, so any exception it raises comes first.
            Test_Param_Point_de_charge(aRT_Generateur_Thermodynamique);
            
            // LRcontmin and CCP_LRcontmin are resolved only for declared values with continuous
            // compressor operation. In every other case the target keeps the values it already
            // held, and those are what the check further down uses.
            if (aRT_Generateur_Thermodynamique.Valeur_Declaree_Defaut == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
            {
                if(aRT_Generateur_Thermodynamique.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur)
                {
                    // If the status is the default, the service defaults are used. If it is
                    // justified, the input is corrected: LRcontmin gets an added offset and
                    // CCP_LRcontmin a multiplier. If it is certified, the input is copied as is,
                    // and any other status throws.
                    if (aRT_Generateur_Thermodynamique.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
                    {
                        aData_Generateur_Thermodynamique.LRcontmin = this.m_LRContMin_Elec_Default;
                        // This branch reads the target's Id_Fou_Gen, which this method does not
                        // assign, so the value the caller set decides between the cooling default
                        // and the general default.
                        if(aData_Generateur_Thermodynamique.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement)
                        {
                            aData_Generateur_Thermodynamique.CCP_LRcontmin = this.m_CCP_LRContMin_Elec_Default_fr;
                        }
                        else
                        {
                            aData_Generateur_Thermodynamique.CCP_LRcontmin = this.m_CCP_LRContMin_Elec_Default;
                        }
                    }
                    else if (aRT_Generateur_Thermodynamique.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
                    {
                        // The correction is additive for LRcontmin but multiplicative for
                        // CCP_LRcontmin.
                        aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin + this.m_LRContMin_Correction;
                        aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin * this.m_CcpLRContMin_Correction;
                    }
                    else if (aRT_Generateur_Thermodynamique.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
                    {
                        aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin;
                        aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin;
                    }
                    else
                    { throw new InputDataException("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2", aRT_Generateur_Thermodynamique, "Statut_Fonctionnement_Continu"); }
                }
            }
            //Modification Thbce12 PAC Elec Taux Pelec Aux
            if(aRT_Generateur_Thermodynamique.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
            {
                // With the default status, Taux is set only for the heating, ECS and cooling
                // modes; for any other Id_FouGen_Mod the target's Taux is left as it was. A
                // justified status multiplies the input by a correction factor, a certified one
                // copies it, and any other status throws.
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage || aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                {
                    aData_Generateur_Thermodynamique.Taux = this.m_Taux_ChEcs_Default;
                }
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                {
                    aData_Generateur_Thermodynamique.Taux = this.m_Taux_Fr_Default;
                }
            }
            else if (aRT_Generateur_Thermodynamique.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
            {
                aData_Generateur_Thermodynamique.Taux = aRT_Generateur_Thermodynamique.Taux * this.m_Taux_Correction;
            }
            else if (aRT_Generateur_Thermodynamique.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
            {
                aData_Generateur_Thermodynamique.Taux = aRT_Generateur_Thermodynamique.Taux;
            }
            else
            { throw new InputDataException("La valeur prise par Statut_Taux est inconnue. Choisir entre 0, 1 ou 2", aRT_Generateur_Thermodynamique, "Statut_Taux"); }
            
            if (aRT_Generateur_Thermodynamique.Valeur_Declaree_Defaut == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
            {
                // The check applies only to declared values and requires LRcontmin × 0.3 ≥
                // CCP_LRcontmin × Taux. For example, LRcontmin = 0.5, CCP_LRcontmin = 0.9 and Taux
                // = 0.2 give 0.15 − 0.18 < 0, which throws.
                if ((aData_Generateur_Thermodynamique.LRcontmin * 0.3 - aData_Generateur_Thermodynamique.CCP_LRcontmin * aData_Generateur_Thermodynamique.Taux) < 0)
                {
                    throw new InputDataException("Les données caractérisant la charge partielle du générateur thermodynamique sont en dehors des limites tolérées. Assurez vous de la cohérence des paramètres LRcontmin, CCP_LRcontmin, Pabs et Taux. Voir paragraphe 10.21.3.6.1.1 de la méthode Th-BCE.", aRT_Generateur_Thermodynamique, "LRcontmin, CCP_LRcontmin, Pabs, Taux");
                }
            }
            else if(aRT_Generateur_Thermodynamique.Valeur_Declaree_Defaut == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
            {
                // For default values the only check is that Taux is at most 0.1. It applies to the
                // resolved Taux, which may come from the service default or from a corrected input
                // value.
                if(aData_Generateur_Thermodynamique.Taux > 0.1)
                {
                    throw new InputDataException("Générateur thermodynamique à compression électrique : la part de puissance des auxiliaires dans la puissance totale, Taux, ne peut pas excéder 0,1. Contrôler votre saisie.", aRT_Generateur_Thermodynamique, "Taux");
                }
            }

            // Default values always force on/off cycling, whatever the input's compressor mode;
            // declared values copy the input mode.
            if(aRT_Generateur_Thermodynamique.Valeur_Declaree_Defaut == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
            {
                //{modification 21/08/2023 (Intermittence)}
                aData_Generateur_Thermodynamique.Fonctionnement_Compresseur = E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arret_compresseur;
            }
            else
            {
                aData_Generateur_Thermodynamique.Fonctionnement_Compresseur = aRT_Generateur_Thermodynamique.Fonctionnement_Compresseur;
            }
            // Lim_Theta is converted to E_Type_Lim_T by a numeric enum cast, so their underlying
            // values must match.
            aData_Generateur_Thermodynamique.Type_Lim_T = (E_Type_Lim_T)aRT_Generateur_Thermodynamique.Lim_Theta;
            //Th-BCE 2020.1
            aData_Generateur_Thermodynamique.Rdim = aRT_Generateur_Thermodynamique.Rdim;

            // For heating and cooling, Dfou0 depends on the emitter type: 32, 19, 6 or 2. An
            // emitter type not listed leaves Dfou0 unchanged.
            if(aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage || aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
            {
                if(aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 32.0;
                }
                else if(aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Radiateurs_et_plafonds_chauffants_ou_rafraichissant_d_inertie_moyenne)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 19.0;
                }
                else if(aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.VCV_plafonds_chauffants_ou_rafraichissant_d_inertie_faible)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 6.0;
                }
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.systemes_a_air)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 2.0;
                }
            }
            else if(aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
            {
                // ECS always gets 26, whatever the emitter. Modes other than heating, cooling and
                // ECS leave Dfou0 untouched.
                aData_Generateur_Thermodynamique.Dfou0 = 26.0;
            }
        }
        #endregion
        #endregion
    }
}
