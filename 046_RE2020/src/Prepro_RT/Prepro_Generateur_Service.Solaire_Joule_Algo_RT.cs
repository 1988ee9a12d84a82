/*
 * Turns solar-loop, PV "Twido", electric-resistance and electric heat-pump inputs into the
 * calculation engine's generator data objects. The solar-loop and Twido builders share a sequence:
 * reject any near mask, convert the remaining masks against the building's orientation lists, then
 * store the orientation index found from the generator's own Alpha/Beta. The two full solar-loop
 * builders also fill the collector area (scaled ±10% in the matching sensitivity study), the
 * efficiency coefficients (certified or per collector type) and several fixed or area-derived
 * constants. The heat-pump copy writes part-load, auxiliary-share and emitter values into an
 * existing target object, with ordering that matters because later checks read values set earlier.
 */
using System;
using System.Collections.Generic;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Extensions.Boucle_Solaire;
using RE2020.Extensions.PlugOut;
using RE2020.Entree.Gen;
using RE2020.Entree.Eex;
using RE2020.Entree;
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Data.Entree.Eex.Data_Masque;
using COMETH.Data.Sortie;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique;
using COMETH.Data.Entree.Eex;

namespace RE2020.Prepro_RT
{
    internal partial class Prepro_Generateur_Service
    {
        #region méthodes

        #region Generateur boucles solaires

        /// <summary>
        /// Completes a solar-loop input that is already an extension object, filling only its mask
        /// collection, mask ids and orientation id, and leaves all other fields as the caller set
        /// them.
        /// </summary>
        private NORBEMEX_Data_Boucle_Solaire Create_Generateur_Boucle_Solaire_Extension(IRT_Data_Boucle_Solaire aRT_Data_Boucle_Solaire, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, RE2020.Extensions.Enums.E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // The input object itself is returned and modified in place. It must also implement
            // NORBEMEX_Data_Boucle_Solaire; if it does not, the 'as' cast yields null and the next
            // line throws.
            NORBEMEX_Data_Boucle_Solaire output = aRT_Data_Boucle_Solaire as NORBEMEX_Data_Boucle_Solaire;
            // Any mask collection already on the object is replaced, so masks from an earlier call
            // are not kept.
            output.COMETH_Masque_Collection = new COMETH_Data_Masque_Collection();

            int[] id_Mas = null;
            // With no mask collection, the mask id array is empty rather than null, so later
            // consumers can iterate Id_Mas without a null check.
            if (aRT_Data_Boucle_Solaire.Masque_Collection != null)
            {
                foreach (RT_Data_Masque masque in aRT_Data_Boucle_Solaire.Masque_Collection)
                {
                    // Vertical right, vertical left and horizontal masks are refused outright; the
                    // first one found stops the whole conversion with an InputDataException.
                    if (masque is RT_Data_Masque_Vert_Droite || masque is RT_Data_Masque_Vert_Gauche || masque is RT_Data_Masque_Horizontal)
                        throw new InputDataException("Les masques proches sont interdis sur les boucles solaires");
                }
                // The converter receives the newly created collection plus the generator's own
                // Alpha/Beta and the building orientation lists, and returns the ids stored in
                // Id_Mas.
                id_Mas = new PreproRTServiceMasque().Convert_Data_Masque(output.COMETH_Masque_Collection,
                    aRT_Data_Boucle_Solaire.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aRT_Data_Boucle_Solaire.Alpha,
                    aRT_Data_Boucle_Solaire.Beta, aE_Mode_de_calcul);
            }
            else
                id_Mas = new int[0];
            output.Id_Mas = id_Mas;

            // The orientation index comes from matching the generator's Alpha/Beta against the two
            // orientation lists passed in by the caller.
            output.Id_Ori = new Outils_Data().FindOrientation(aRT_Data_Boucle_Solaire.Alpha, aRT_Data_Boucle_Solaire.Beta, aCollect_Ori_Alpha,
                aCollect_Ori_Beta);

            return output;
        }

        /// <summary>
        /// Same steps as the solar-loop extension, but before handling masks it also stores the
        /// collection, orientation lists and calculation mode on the input seen as T5_Twido_Data.
        /// </summary>
        private NORBEMEX_Data_Boucle_Solaire Create_Generateur_T5Twido_Extension(IRT_Data_Boucle_Solaire aRT_Data_Boucle_Solaire, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, RE2020.Extensions.Enums.E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // As above, the input is the object returned; a failed 'as' cast gives null and the
            // next line throws.
            NORBEMEX_Data_Boucle_Solaire cometh_Generateur = aRT_Data_Boucle_Solaire as NORBEMEX_Data_Boucle_Solaire;
            cometh_Generateur.COMETH_Masque_Collection = new COMETH_Data_Masque_Collection();

            // These direct casts throw InvalidCastException if the input is not a T5_Twido_Data.
            // The collection stored here is the same instance later given to the mask converter,
            // so the Twido object holds whatever that call adds.
            int[] id_Mas = null;
            ((T5_Twido_Data)aRT_Data_Boucle_Solaire).aCollect_COMETH_Data_Masque_Collection = cometh_Generateur.COMETH_Masque_Collection;
            ((T5_Twido_Data)aRT_Data_Boucle_Solaire).aCollect_Ori_Alpha = aCollect_Ori_Alpha;
            ((T5_Twido_Data)aRT_Data_Boucle_Solaire).aCollect_Ori_Beta = aCollect_Ori_Beta;
            ((T5_Twido_Data)aRT_Data_Boucle_Solaire).aMode = aE_Mode_de_calcul;
            if (aRT_Data_Boucle_Solaire.Masque_Collection != null)
            {
                foreach (RT_Data_Masque masque in aRT_Data_Boucle_Solaire.Masque_Collection)
                {
                    // Near masks are refused here as well, with a message naming the PV Twido.
                    if (masque is RT_Data_Masque_Vert_Droite || masque is RT_Data_Masque_Vert_Gauche || masque is RT_Data_Masque_Horizontal)
                        throw new InputDataException("Les masques proches sont interdis sur les PV Twido");
                }
                id_Mas = new PreproRTServiceMasque().Convert_Data_Masque(cometh_Generateur.COMETH_Masque_Collection,
                    aRT_Data_Boucle_Solaire.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aRT_Data_Boucle_Solaire.Alpha,
                    aRT_Data_Boucle_Solaire.Beta, aE_Mode_de_calcul);
            }
            else
                id_Mas = new int[0];
            cometh_Generateur.Id_Mas = id_Mas;

            // Id_Ori is resolved last, after the masks, from the same Alpha/Beta and orientation
            // lists.
            cometh_Generateur.Id_Ori = new Outils_Data().FindOrientation(aRT_Data_Boucle_Solaire.Alpha, aRT_Data_Boucle_Solaire.Beta, aCollect_Ori_Alpha,
                aCollect_Ori_Beta);

            return cometh_Generateur;
        }

        /// <summary>
        /// Builds a new solar-loop generator from a tank-based solar-loop input, with Is_PCAD false
        /// and a thermal capacity factor of 58 per unit of collector area.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Boucle_Solaire(RT_Data_Source_Ballon_Base_Boucle_Solaire aRT_Data_Base_Generateur_Boucle_Solaire,
            List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, RE2020.Extensions.Enums.E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Boucle_Solaire cometh_Generateur = new COMETH_Data_Boucle_Solaire();
            cometh_Generateur.Index = aRT_Data_Base_Generateur_Boucle_Solaire.Index;

            cometh_Generateur.COMETH_Masque_Collection = new COMETH_Data_Masque_Collection();

            int[] id_Mas = null;

            // Validation runs as its own pass before any conversion, so a near mask aborts the
            // call before the mask collection is filled.
            if (aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection != null)
            {
                foreach (RT_Data_Masque masque in aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection)
                {
                    if (masque is RT_Data_Masque_Vert_Droite || masque is RT_Data_Masque_Vert_Gauche || masque is RT_Data_Masque_Horizontal)
                        throw new InputDataException("Les masques proches sont interdis sur les boucles solaires", aRT_Data_Base_Generateur_Boucle_Solaire);
                }
            }

            if (aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection != null)
                id_Mas = new PreproRTServiceMasque().Convert_Data_Masque(cometh_Generateur.COMETH_Masque_Collection,
                    aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aRT_Data_Base_Generateur_Boucle_Solaire.Alpha,
                    aRT_Data_Base_Generateur_Boucle_Solaire.Beta, aE_Mode_de_calcul);
            // With no mask collection, Id_Mas stays null here, whereas the extension methods store
            // an empty array.
            cometh_Generateur.Id_Mas = id_Mas;

            cometh_Generateur.Id_Ori = new Outils_Data().FindOrientation(aRT_Data_Base_Generateur_Boucle_Solaire.Alpha, aRT_Data_Base_Generateur_Boucle_Solaire.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);

            // Only the two surface sensitivity studies change the area: for example A = 20 gives a
            // = 22 with +10% and a = 18 with -10%; every other study copies A unchanged.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.SurfaceCapteursBoucleSolaire_Plus10Pourcent)
                cometh_Generateur.a = aRT_Data_Base_Generateur_Boucle_Solaire.A * 1.1;
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.SurfaceCapteursBoucleSolaire_Moins10Pourcent)
                cometh_Generateur.a = aRT_Data_Base_Generateur_Boucle_Solaire.A * 0.9;
            else
                cometh_Generateur.a = aRT_Data_Base_Generateur_Boucle_Solaire.A;

            // Certified collectors keep their declared Eta, a1 and a2; any other status falls
            // through to fixed values chosen by collector type.
            if (aRT_Data_Base_Generateur_Boucle_Solaire.Valeur_Certifiee_Defaut_Boucle_Solaire == E_Valeur_Certifiee_Defaut_Boucle_Solaire.Valeur_Certifiee)
            {
                cometh_Generateur.Eta = aRT_Data_Base_Generateur_Boucle_Solaire.Eta;
                cometh_Generateur.a_1 = aRT_Data_Base_Generateur_Boucle_Solaire.a1;
                cometh_Generateur.a_2 = aRT_Data_Base_Generateur_Boucle_Solaire.a2;
            }
            else
            {
                // Each known type uses Eta 0.6 and a_2 0 and differs only in a_1 (20, 6 or 3); a
                // type outside the three cases raises an error naming the
                // Type_Capteur_Boucle_Solaire property.
                switch (aRT_Data_Base_Generateur_Boucle_Solaire.Type_Capteur_Boucle_Solaire)
                {
                    case E_Type_Capteur_Boucle_Solaire.Plan:
                        cometh_Generateur.Eta = 0.6;
                        cometh_Generateur.a_1 = 20;
                        cometh_Generateur.a_2 = 0;
                        break;
                    case E_Type_Capteur_Boucle_Solaire.Tubes_Sous_Vide_Et_Heat_Pipe:
                        cometh_Generateur.Eta = 0.6;
                        cometh_Generateur.a_1 = 6;
                        cometh_Generateur.a_2 = 0;
                        break;
                    case E_Type_Capteur_Boucle_Solaire.Tubes_Sous_Vide_A_Circulation_Directe:
                        cometh_Generateur.Eta = 0.6;
                        cometh_Generateur.a_1 = 3;
                        cometh_Generateur.a_2 = 0;
                        break;
                    default:
                        throw new InputDataException("Le type de capteur solaire n'est pas renseigné", aRT_Data_Base_Generateur_Boucle_Solaire, nameof(aRT_Data_Base_Generateur_Boucle_Solaire.Type_Capteur_Boucle_Solaire));
                }
            }

            // Is_PCAD is the only flag that tells this builder's output apart from the ProdCAD
            // builder's.
            cometh_Generateur.Is_PCAD = false;

            // Both flags are true only for the one matching enum value; every other value,
            // including unset ones, gives false.
            cometh_Generateur.Is_avec_echangeur = aRT_Data_Base_Generateur_Boucle_Solaire.Is_avec_echangeur == E_Presence_Echangeur.Present;
            cometh_Generateur.Is_regulateur_temperature = aRT_Data_Base_Generateur_Boucle_Solaire.Mode_Regul_BS == E_Mode_Regulation_Boucle_Solaire.Temperature;

            cometh_Generateur.k_theta = aRT_Data_Base_Generateur_Boucle_Solaire.K_theta;
            cometh_Generateur.p_np = aRT_Data_Base_Generateur_Boucle_Solaire.P_np;
            cometh_Generateur.ua_te = aRT_Data_Base_Generateur_Boucle_Solaire.UA_te;
            cometh_Generateur.ua_ti = aRT_Data_Base_Generateur_Boucle_Solaire.UA_ti;

            cometh_Generateur.Id_type = E_Generateur.Boucle_solaire;
            // mCp and ua_hx scale with the area after the sensitivity factor, so they must come
            // after a is set: a = 22 gives mCp = 58 × 22 = 1276 and ua_hx = 100 × 22 = 2200.
            cometh_Generateur.mCp = 58 * cometh_Generateur.a;
            cometh_Generateur.alpha_p = 0.5;
            cometh_Generateur.ua_hx = 100 * cometh_Generateur.a;
            // Isr_min and alpha_p are fixed here and are not read from the input.
            cometh_Generateur.Isr_min = 200;
            cometh_Generateur.delta_theta_reg = aRT_Data_Base_Generateur_Boucle_Solaire.delta_theta_reg;
            // Every solar loop built here is declared as feeding collective heating and DHW, with
            // hot water downstream and counted as renewable production.
            cometh_Generateur.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS_Collectif;
            cometh_Generateur.Id_Fl_Aval = E_Id_Fluide.Eau_chaude;
            cometh_Generateur.Id_En_Gen = E_Id_En_Gen.Production_EnR;

            return cometh_Generateur;
        }

        /// <summary>
        /// Overload for the ProdCAD input: same mask, orientation, area and coefficient logic as
        /// the tank-based builder, but it sets Is_PCAD true and uses 84 as the mCp factor.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Boucle_Solaire(RT_Data_Boucle_Solaire_ProdCAD aRT_Data_Base_Generateur_Boucle_Solaire,
            List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, RE2020.Extensions.Enums.E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Boucle_Solaire cometh_Generateur = new COMETH_Data_Boucle_Solaire();
            cometh_Generateur.Index = aRT_Data_Base_Generateur_Boucle_Solaire.Index;

            cometh_Generateur.COMETH_Masque_Collection = new COMETH_Data_Masque_Collection();

            int[] id_Mas = null;

            if (aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection != null)
            {
                foreach (RT_Data_Masque masque in aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection)
                {
                    if (masque is RT_Data_Masque_Vert_Droite || masque is RT_Data_Masque_Vert_Gauche || masque is RT_Data_Masque_Horizontal)
                        throw new InputDataException("Les masques proches sont interdis sur les boucles solaires", aRT_Data_Base_Generateur_Boucle_Solaire);
                }
            }

            if (aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection != null)
                id_Mas = new PreproRTServiceMasque().Convert_Data_Masque(cometh_Generateur.COMETH_Masque_Collection,
                    aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aRT_Data_Base_Generateur_Boucle_Solaire.Alpha,
                    aRT_Data_Base_Generateur_Boucle_Solaire.Beta, aE_Mode_de_calcul);
            // As in the other overload, Id_Mas is null when the input has no masks.
            cometh_Generateur.Id_Mas = id_Mas;

            cometh_Generateur.Id_Ori = new Outils_Data().FindOrientation(aRT_Data_Base_Generateur_Boucle_Solaire.Alpha, aRT_Data_Base_Generateur_Boucle_Solaire.Beta,
                aCollect_Ori_Alpha,
                aCollect_Ori_Beta);

            // Same ±10% area rule: A = 20 gives 22 or 18 in the two surface studies.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.SurfaceCapteursBoucleSolaire_Plus10Pourcent)
                cometh_Generateur.a = aRT_Data_Base_Generateur_Boucle_Solaire.A * 1.1;
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.SurfaceCapteursBoucleSolaire_Moins10Pourcent)
                cometh_Generateur.a = aRT_Data_Base_Generateur_Boucle_Solaire.A * 0.9;
            else
                cometh_Generateur.a = aRT_Data_Base_Generateur_Boucle_Solaire.A;

            if (aRT_Data_Base_Generateur_Boucle_Solaire.Valeur_Certifiee_Defaut_Boucle_Solaire == E_Valeur_Certifiee_Defaut_Boucle_Solaire.Valeur_Certifiee)
            {
                cometh_Generateur.Eta = aRT_Data_Base_Generateur_Boucle_Solaire.Eta;
                cometh_Generateur.a_1 = aRT_Data_Base_Generateur_Boucle_Solaire.a1;
                cometh_Generateur.a_2 = aRT_Data_Base_Generateur_Boucle_Solaire.a2;
            }
            else
            {
                // Same per-type fallback table as the tank-based overload, used only when values
                // are not certified.
                switch (aRT_Data_Base_Generateur_Boucle_Solaire.Type_Capteur_Boucle_Solaire)
                {
                    case E_Type_Capteur_Boucle_Solaire.Plan:
                        cometh_Generateur.Eta = 0.6;
                        cometh_Generateur.a_1 = 20;
                        cometh_Generateur.a_2 = 0;
                        break;
                    case E_Type_Capteur_Boucle_Solaire.Tubes_Sous_Vide_Et_Heat_Pipe:
                        cometh_Generateur.Eta = 0.6;
                        cometh_Generateur.a_1 = 6;
                        cometh_Generateur.a_2 = 0;
                        break;
                    case E_Type_Capteur_Boucle_Solaire.Tubes_Sous_Vide_A_Circulation_Directe:
                        cometh_Generateur.Eta = 0.6;
                        cometh_Generateur.a_1 = 3;
                        cometh_Generateur.a_2 = 0;
                        break;
                    default:
                        throw new InputDataException("Le type de capteur solaire n'est pas renseigné", aRT_Data_Base_Generateur_Boucle_Solaire, nameof(aRT_Data_Base_Generateur_Boucle_Solaire.Type_Capteur_Boucle_Solaire));
                }
            }

            cometh_Generateur.Is_PCAD = true;

            cometh_Generateur.Is_avec_echangeur = aRT_Data_Base_Generateur_Boucle_Solaire.Is_avec_echangeur == E_Presence_Echangeur.Present;
            cometh_Generateur.Is_regulateur_temperature = aRT_Data_Base_Generateur_Boucle_Solaire.Mode_Regul_BS == E_Mode_Regulation_Boucle_Solaire.Temperature;

            cometh_Generateur.k_theta = aRT_Data_Base_Generateur_Boucle_Solaire.K_theta;
            cometh_Generateur.p_np = aRT_Data_Base_Generateur_Boucle_Solaire.P_np;
            cometh_Generateur.ua_te = aRT_Data_Base_Generateur_Boucle_Solaire.UA_te;
            cometh_Generateur.ua_ti = aRT_Data_Base_Generateur_Boucle_Solaire.UA_ti;

            cometh_Generateur.Id_type = E_Generateur.Boucle_solaire;
            // With a = 20, mCp = 84 × 20 = 1680, against 1160 in the tank-based overload; ua_hx
            // stays 100 × a in both.
            cometh_Generateur.mCp = 84 * cometh_Generateur.a;
            cometh_Generateur.alpha_p = 0.5;
            cometh_Generateur.ua_hx = 100 * cometh_Generateur.a;
            cometh_Generateur.Isr_min = 200;
            cometh_Generateur.delta_theta_reg = aRT_Data_Base_Generateur_Boucle_Solaire.delta_theta_reg;
            cometh_Generateur.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS_Collectif;
            cometh_Generateur.Id_Fl_Aval = E_Id_Fluide.Eau_chaude;
            cometh_Generateur.Id_En_Gen = E_Id_En_Gen.Production_EnR;

            return cometh_Generateur;
        }
        #endregion
         
        #region Generateur effet joule
        /// <summary>
        /// Builds an electric-resistance generator; it takes no orientation or sensitivity
        /// arguments and handles no masks.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Generique_Electrique(RT_Data_Generateur_Effet_Joule aRT_Data_Generateur_Electrique)
        {
            COMETH_Data_Generateur_Electrique cometh_Generateur = new COMETH_Data_Generateur_Electrique();
            cometh_Generateur.Index = aRT_Data_Generateur_Electrique.Index;
            cometh_Generateur.Id_Parent_Production_Stockage = aRT_Data_Generateur_Electrique.Id_Parent_Production_Stockage;
            cometh_Generateur.Name = aRT_Data_Generateur_Electrique.Name;

            // Pmax is converted to double and multiplied by 1000 before storage: Pmax = 3 gives
            // Pn_Gen = 3000.
            cometh_Generateur.Pn_Gen = ((double)aRT_Data_Generateur_Electrique.Pmax) * 1000.0;
            cometh_Generateur.Rdim = aRT_Data_Generateur_Electrique.Rdim;

            // The type is set to thermodynamic machine even though the input is an
            // electric-resistance generator; downstream code receives it under that type.
            cometh_Generateur.Id_type = E_Generateur.Machine_thermodynamique;

            cometh_Generateur.Id_En_Gen = E_Id_En_Gen.Production_EnR;

            cometh_Generateur.Id_Fou_Gen = aRT_Data_Generateur_Electrique.Id_Fou_Gen;
            // Two downstream temperatures are declared, with bounds of 1000 and -273, so no
            // practical downstream temperature is cut off by them.
            cometh_Generateur.Nb_Temp_Aval = 2;
            cometh_Generateur.Theta_max_av_IGen = 1000;
            cometh_Generateur.Theta_min_av_IGen = -273;
            // Downstream fluid is hot water only for collective heating and DHW; every other
            // operating mode gets cold water.
            cometh_Generateur.Id_Fl_Aval = cometh_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS_Collectif ? E_Id_Fluide.Eau_chaude : E_Id_Fluide.Eau_Froide;
            cometh_Generateur.Idpriorite_Ch = aRT_Data_Generateur_Electrique.Idpriorite_Ch;
            cometh_Generateur.Idpriorite_Ecs = aRT_Data_Generateur_Electrique.Idpriorite_Ecs;

            return cometh_Generateur;
        }
        #endregion

        #region Generateur thermodynamique
        /// <summary>
        /// Fills an existing monobloc electric heat-pump object in place from a non-reversible
        /// input and returns nothing. The caller must already have set the target's Id_Fou_Gen,
        /// because the default-CCP branch reads it.
        /// </summary>
        public void Copy_Generateur_Thermodynamique_Algo_RT(RT_Data_Generateur_Thermodynamique_Elec_NonReversible aRT_Generateur_Thermodynamique,
            COMETH_Data_Generateur_Thermodynamique_Elec_MonoPoste aData_Generateur_Thermodynamique)
        {
            aData_Generateur_Thermodynamique.Index = aRT_Generateur_Thermodynamique.Index;
            aData_Generateur_Thermodynamique.Id_type = aRT_Generateur_Thermodynamique.Cat_Gen;

            aData_Generateur_Thermodynamique.Id_En_Gen = E_Id_En_Gen.Production_EnR;

            aData_Generateur_Thermodynamique.Id_Fl_Amont = aRT_Generateur_Thermodynamique.Id_Fl_Amont;
            aData_Generateur_Thermodynamique.Id_Source_Amont = aRT_Generateur_Thermodynamique.Id_Source_Amont;
            // Deq is not taken from the input; it comes from the class field m_Deq_Conventionnel,
            // shared by every call on this service.
            aData_Generateur_Thermodynamique.Deq = m_Deq_Conventionnel;
            aData_Generateur_Thermodynamique.Idpriorite_Ch = aRT_Generateur_Thermodynamique.Idpriorite_Ch;
            aData_Generateur_Thermodynamique.Idpriorite_Fr = aRT_Generateur_Thermodynamique.Idpriorite_Fr;
            aData_Generateur_Thermodynamique.Idpriorite_Ecs = aRT_Generateur_Thermodynamique.Idpriorite_Ecs;

            // The load-point parameters are tested before any part-load value is written, so a
            // failure there leaves the target partly filled, with only identity and priority
            // fields set.
            Test_Param_Point_de_charge(aRT_Generateur_Thermodynamique);


            // LRcontmin and CCP_LRcontmin are set only for certified values with a compressor
            // running in cycles; in every other case the target keeps whatever it held, and the
            // later check reads those values.
            if (aRT_Generateur_Thermodynamique.Valeur_Declaree_Defaut == RT_Valeur_Declaree_Defaut.Certifiee)
            {
                if (aRT_Generateur_Thermodynamique.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.En_Cycles)
                {
                    if (aRT_Generateur_Thermodynamique.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Par_Defaut)
                    {
                        aData_Generateur_Thermodynamique.LRcontmin = m_LRContMin_Elec_Default;
                        // Heating-only generators get the "_fr" default CCP, and every other
                        // operating mode gets the general default; LRcontmin uses the same default
                        // in both cases.
                        if (aData_Generateur_Thermodynamique.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_Seul)
                        {
                            aData_Generateur_Thermodynamique.CCP_LRcontmin = m_CCP_LRContMin_Elec_Default_fr;
                        }
                        else
                        {
                            aData_Generateur_Thermodynamique.CCP_LRcontmin = m_CCP_LRContMin_Elec_Default;
                        }
                    }
                    else if (aRT_Generateur_Thermodynamique.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Certifie)
                    {
                        // The two certified corrections differ: LRcontmin gets an offset added,
                        // while CCP_LRcontmin is multiplied by a factor.
                        aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin + m_LRContMin_Correction;
                        aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin * m_CcpLRContMin_Correction;
                    }
                    else if (aRT_Generateur_Thermodynamique.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.SansValeur)
                    {
                        // With no value status, the input's figures pass through unchanged.
                        aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin;
                        aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin;
                    }
                    else
                        throw new InputDataException("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2", aRT_Generateur_Thermodynamique, nameof(aRT_Generateur_Thermodynamique.Statut_Fonctionnement_Continu));
                }
            }

            // The default Taux depends on the mode: heating-and-DHW or DHW-only take one default
            // and heating-only takes another. Any other mode leaves Taux as it was, certified
            // values get a multiplicative correction, and an unknown status throws.
            if (aRT_Generateur_Thermodynamique.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Par_Defaut)
            {
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ChEcs || aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                    aData_Generateur_Thermodynamique.Taux = m_Taux_ChEcs_Default;
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Ch)
                    aData_Generateur_Thermodynamique.Taux = m_Taux_Fr_Default;
            }
            else if (aRT_Generateur_Thermodynamique.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Certifie)
                aData_Generateur_Thermodynamique.Taux = aRT_Generateur_Thermodynamique.Taux * m_Taux_Correction;
            else if (aRT_Generateur_Thermodynamique.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.SansValeur)
                aData_Generateur_Thermodynamique.Taux = aRT_Generateur_Thermodynamique.Taux;
            else
                throw new InputDataException("La valeur prise par Statut_Taux est inconnue. Choisir entre 0, 1 ou 2", aRT_Generateur_Thermodynamique, nameof(aRT_Generateur_Thermodynamique.Statut_Taux));


            // This check must follow the Taux step because it reads the target's final Taux. For
            // example LRcontmin 0.5, CCP_LRcontmin 0.9 and Taux 0.2 give 0.5×0.3 − 0.9×0.2 = 0.15
            // − 0.18 < 0, so the input is rejected.
            if (aRT_Generateur_Thermodynamique.Valeur_Declaree_Defaut == RT_Valeur_Declaree_Defaut.Certifiee)
            {
                if ((aData_Generateur_Thermodynamique.LRcontmin * 0.3 - aData_Generateur_Thermodynamique.CCP_LRcontmin * aData_Generateur_Thermodynamique.Taux) < 0)
                    throw new InputDataException("Les données caractérisant la charge partielle du générateur thermodynamique sont en dehors des limites tolérées. Assurez vous de la cohérence des paramètres LRcontmin, CCP_LRcontmin, Pabs et Taux. Voir paragraphe 10.21.3.6.1.1 de la méthode Th-BCE.", aRT_Generateur_Thermodynamique, "LRcontmin, CCP_LRcontmin, Pabs, Taux");
            }
            else if (aRT_Generateur_Thermodynamique.Valeur_Declaree_Defaut == RT_Valeur_Declaree_Defaut.Justifiee)
            {
                // Justified values get a separate limit: a Taux of 0.12 is refused, while exactly
                // 0.1 is accepted.
                if (aData_Generateur_Thermodynamique.Taux > 0.1)
                    throw new InputDataException("Générateur thermodynamique à compression électrique : la part de puissance des auxiliaires dans la puissance totale, Taux, ne peut pas excéder 0,1. Contrôler votre saisie.", aRT_Generateur_Thermodynamique, nameof(aRT_Generateur_Thermodynamique.Taux));
            }

            // Justified values always force continuous compressor operation, whatever the input
            // declares; certified and default values copy the input's setting.
            if (aRT_Generateur_Thermodynamique.Valeur_Declaree_Defaut == RT_Valeur_Declaree_Defaut.Justifiee)
                aData_Generateur_Thermodynamique.Fonctionnement_Compresseur = E_Fonctionnement_Compresseur.Continu;
            else
                aData_Generateur_Thermodynamique.Fonctionnement_Compresseur = aRT_Generateur_Thermodynamique.Fonctionnement_Compresseur;

            aData_Generateur_Thermodynamique.Type_Lim_T = aRT_Generateur_Thermodynamique.Lim_Theta;
            aData_Generateur_Thermodynamique.Rdim = aRT_Generateur_Thermodynamique.Rdim;

            // Dfou0 depends on the emitter type only for modes that include heating: 32 for
            // underfloor, 19 for base radiators, 6 for mixed and 2 for TAPC. Any other emitter
            // leaves Dfou0 unchanged.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ChEcs || aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Ch)
            {
                if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.PlancherChauffant)
                    aData_Generateur_Thermodynamique.Dfou0 = 32.0;
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Radiateur_Base)
                    aData_Generateur_Thermodynamique.Dfou0 = 19.0;
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Mixte)
                    aData_Generateur_Thermodynamique.Dfou0 = 6.0;
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.TAPC)
                    aData_Generateur_Thermodynamique.Dfou0 = 2.0;
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
            {
                // DHW-only mode uses 26 regardless of emitter; any mode outside the three handled
                // leaves Dfou0 untouched.
                aData_Generateur_Thermodynamique.Dfou0 = 26.0;
            }
        }
        #endregion
        #endregion
    }
}
