/*
 * Converts regulatory input records for distribution regulation, lighting and solar masks into the
 * records the COMETH engine reads, as part of the static Prepro_RT class. The distribution
 * converters check temperature differences, copy fields and fill either the departure or the
 * return design temperature according to the management mode. The lighting converter works on a
 * modifiable record built from the input. It replaces powers and management settings by
 * calculation mode and typology, applies sensitivity-study adjustments and then asks the typology
 * for C1 and the C2 curve. The mask converter turns each mask into an engine record, reuses an
 * identical record already in the shared collection or appends a new one, and returns the
 * collection positions in input order.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using COMETH.Moteur.Dis;
using RT2012.Constantes;
using RT2012.Entree.Dis;
using RT2012.Entree.Ecl;
using RT2012.Extensions;
using RT2012.Extensions.PlugOut;
using RT2012.Entree.Eex;
using RT2012.Typologie;
using RT2012.Extensions.Enums;
using COMETH_Data_Gestion_Regulation_Groupe_Chaud = COMETH.COMETH_Data_Gestion_Regulation_Groupe_Chaud;
using COMETH_Data_Gestion_Regulation_Groupe_Froid = COMETH.COMETH_Data_Gestion_Regulation_Groupe_Froid;
using COMETH_Data_Gestion_Regulation_Intergroupe_Chaud = COMETH.COMETH_Data_Gestion_Regulation_Intergroupe_Chaud;
using COMETH_Data_Gestion_Regulation_Intergroupe_Froid = COMETH.COMETH_Data_Gestion_Regulation_Intergroupe_Froid;
using E_Fonction_Prim = RT2012.Extensions.E_Fonction_Prim;
using COMETH_Data_Eclairage = COMETH.COMETH_Data_Eclairage;
using COMETH_Data_Masque_Horizontal = COMETH.COMETH_Data_Masque_Horizontal;
using COMETH_Data_Masque_Vert_Droite = COMETH.COMETH_Data_Masque_Vert_Droite;
using COMETH_Data_Masque_Vert_Gauche = COMETH.COMETH_Data_Masque_Vert_Gauche;
using COMETH_Data_Masque_Lointain_Azimutal = COMETH.COMETH_Data_Masque_Lointain_Azimutal;
using COMETH_Data_Masque_Lointain_Vertical = COMETH.COMETH_Data_Masque_Lointain_Vertical;

namespace RT2012.Prepro_RT2012
{
    internal static partial class Prepro_RT
    {
        /// <summary>
        /// Builds the engine regulation record for a heating group network. Only a hydraulic
        /// distribution network needs a non-zero design temperature difference; any other secondary
        /// type passes even with zero.
        /// </summary>
        internal static COMETH_Data_Gestion_Regulation_Groupe_Chaud Convert_Data_Gestion_Regulation_Chaud(RT_Data_Distribution_Groupe_Chaud aData_Gestion_Regulation_Distribution)
        {
            if            (aData_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim_Ch == 0 && aData_Gestion_Regulation_Distribution.Type_2nd == RT2012.Entree.Dis.E_Type_2nd.Reseau_Distribution_Hydraulique)
            {
                // The exception carries the input record and the property name so the offending
                // field can be reported.
                throw new RT_Data_Exception("La différence nominale de température dans le réseau de distribution secondaire entre départ et retour ne peut pas être nulle", aData_Gestion_Regulation_Distribution, "Delta_Theta_Em_Dim_Ch");
            }
            
            // The engine record drops the _Ch suffix of the input fields; each value is copied
            // unchanged apart from the two design temperatures set below.
            var Data_Gestion_Regulation_Distribution = new COMETH_Data_Gestion_Regulation_Groupe_Chaud();

            Data_Gestion_Regulation_Distribution.Type_2nd = aData_Gestion_Regulation_Distribution.Type_2nd;
            Data_Gestion_Regulation_Distribution.Gest_2nd_Ch = aData_Gestion_Regulation_Distribution.Gest_2nd_Ch;
            Data_Gestion_Regulation_Distribution.Gest_Circ_2nd = aData_Gestion_Regulation_Distribution.Gest_Circ_2nd_Ch;
            Data_Gestion_Regulation_Distribution.Mode_Reg_Debit = aData_Gestion_Regulation_Distribution.Mode_Reg_Debit_Ch;


            // With CTE management only the departure design temperature is kept and the return one
            // is set to 0; otherwise the reverse. Example: Theta_Dep_Dim_Ch 55 under CTE gives Dep
            // 55 and Ret 0.
            if (Data_Gestion_Regulation_Distribution.Gest_2nd_Ch == RT_Gest_2nd_Ch.CTE)
            {
                Data_Gestion_Regulation_Distribution.Theta_Ret_Dim = 0;
                Data_Gestion_Regulation_Distribution.Theta_Dep_Dim = aData_Gestion_Regulation_Distribution.Theta_Dep_Dim_Ch;
            }
            else
            {
                Data_Gestion_Regulation_Distribution.Theta_Ret_Dim = aData_Gestion_Regulation_Distribution.Theta_Ret_Dim_Ch;
                Data_Gestion_Regulation_Distribution.Theta_Dep_Dim = 0;
            }

            // The difference is copied as entered, so for non-hydraulic networks it can still be
            // zero here.
            Data_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim = aData_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim_Ch;
            Data_Gestion_Regulation_Distribution.Qnom = aData_Gestion_Regulation_Distribution.Qnom_Ch;
            Data_Gestion_Regulation_Distribution.Q2nd_Resid = aData_Gestion_Regulation_Distribution.Q2nd_Resid;
            // These two values are fixed here and not taken from the input record.
            Data_Gestion_Regulation_Distribution.Theta_Dep_2nd_Ch_Min = 20;
            Data_Gestion_Regulation_Distribution.Theta_Ext_Reg_Sup = 15;

            return Data_Gestion_Regulation_Distribution;
        }

        /// <summary>
        /// Builds the engine regulation record for a cooling group network, following the same
        /// steps as the heating version but with its own checks and placeholder value.
        /// </summary>
        internal static COMETH_Data_Gestion_Regulation_Groupe_Froid Convert_Data_Gestion_Regulation_Froid(RT_Data_Distribution_Groupe_Froid aData_Gestion_Regulation_Distribution)
        {
            // Non-hydraulic secondary types skip both checks, so any difference, zero or positive
            // included, is accepted for them.
            if                (aData_Gestion_Regulation_Distribution.Type_2nd == RT2012.Entree.Dis.E_Type_2nd.Reseau_Distribution_Hydraulique)
            {

                // For a hydraulic network the difference must be strictly negative: 0 fails this
                // test and any positive value the next one, so -5 passes and 5 throws.
                if (aData_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim_Fr == 0)
                {
                    throw new RT_Data_Exception("La différence nominale de température dans le réseau de distribution de groupe entre départ et retour ne doit pas être nul", aData_Gestion_Regulation_Distribution, "Delta_Theta_Em_Dim_Fr");
                }

                if (aData_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim_Fr > 0)
                {
                    throw new RT_Data_Exception("La différence nominale de température dans le réseau de distribution de groupe entre départ et retour ne doit pas être positif", aData_Gestion_Regulation_Distribution, "Delta_Theta_Em_Dim_Fr");
                }

            }

            var Data_Gestion_Regulation_Distribution = new COMETH_Data_Gestion_Regulation_Groupe_Froid();

            Data_Gestion_Regulation_Distribution.Type_2nd = aData_Gestion_Regulation_Distribution.Type_2nd;
            Data_Gestion_Regulation_Distribution.Gest_2nd_Fr = aData_Gestion_Regulation_Distribution.Gest_2nd_Fr;
            Data_Gestion_Regulation_Distribution.Gest_Circ_2nd = aData_Gestion_Regulation_Distribution.Gest_Circ_2nd_Fr;
            Data_Gestion_Regulation_Distribution.Mode_Reg_Debit = aData_Gestion_Regulation_Distribution.Mode_Reg_Debit_Fr;

            // Mirrors the heating case, but the unused design temperature is set to 100 rather
            // than 0. Example: under CTE with Theta_Dep_Dim_Fr 7, Dep is 7 and Ret is 100.
            if (Data_Gestion_Regulation_Distribution.Gest_2nd_Fr == RT_Gest_2nd_Fr.CTE)
            {
                Data_Gestion_Regulation_Distribution.Theta_Ret_Dim = 100;
                Data_Gestion_Regulation_Distribution.Theta_Dep_Dim = aData_Gestion_Regulation_Distribution.Theta_Dep_Dim_Fr;
            }
            else
            {
                Data_Gestion_Regulation_Distribution.Theta_Ret_Dim = aData_Gestion_Regulation_Distribution.Theta_Ret_Dim_Fr;
                Data_Gestion_Regulation_Distribution.Theta_Dep_Dim = 100;
            }

            Data_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim = aData_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim_Fr;
            Data_Gestion_Regulation_Distribution.Qnom = aData_Gestion_Regulation_Distribution.Qnom_Fr;
            Data_Gestion_Regulation_Distribution.Q2nd_Resid = aData_Gestion_Regulation_Distribution.Q2nd_Resid;
            Data_Gestion_Regulation_Distribution.Index = aData_Gestion_Regulation_Distribution.Index;

            return Data_Gestion_Regulation_Distribution;
        }

        /// <summary>
        /// Builds the intergroup heating record. The primary function is fixed to the intergroup
        /// heating network whatever the input, and the circulator management enum is cast to the
        /// engine enum by its underlying value.
        /// </summary>
        internal static COMETH_Data_Gestion_Regulation_Intergroupe_Chaud Convert_Data_Gestion_Regulation_Chaud(RT_Data_Distribution_Intergroupe_Chaud aData_Gestion_Regulation_Distribution)
        {
            return new COMETH_Data_Gestion_Regulation_Intergroupe_Chaud {
                                                                     Type_Prim = aData_Gestion_Regulation_Distribution.Type_Prim, 
                                                                     Fonction_Prim = E_Fonction_Prim.Reseau_Intergroupe_Chaud, 
                                                                     Gest_Circ_Prim = (RT2012.Extensions.Enums.RT_Gest_Circ_Prim)aData_Gestion_Regulation_Distribution.Gest_Circ_Prim_Ch, 
                                                                     Index = aData_Gestion_Regulation_Distribution.Index
                                                                 };
        }

        /// <summary>
        /// Same as the intergroup heating conversion, with the function fixed to the intergroup
        /// cooling network.
        /// </summary>
        internal static COMETH_Data_Gestion_Regulation_Intergroupe_Froid Convert_Data_Gestion_Regulation_Froid(RT_Data_Distribution_Intergroupe_Froid aData_Gestion_Regulation_Distribution)
        {
            return new COMETH_Data_Gestion_Regulation_Intergroupe_Froid {
                                                                     Type_Prim = aData_Gestion_Regulation_Distribution.Type_Prim, 
                                                                     Fonction_Prim = E_Fonction_Prim.Reseau_Intergroupe_Froid, 
                                                                     Gest_Circ_Prim =(RT_Gest_Circ_Prim) aData_Gestion_Regulation_Distribution.Gest_Circ_Prim_Fr
                                                                 };
        }

        /// <summary>
        /// Produces the engine lighting record for one zone. aAgr scales the local ratio into
        /// Alocal, aMode picks which set of replacement values applies, and aType_Etude_Sensibilite
        /// can shift the final total power. Modes other than Th_B, Th_EB, Tic_ref, Th_C and Th_EC
        /// throw NotSupportedException.
        /// </summary>
        internal static COMETH_Data_Eclairage Convert_Data(RT_Data_Eclairage aRT_Ecl, Typologie_Base aTypologie, double aAgr, RT2012.Extensions.Enums.E_Mode_de_calcul aMode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            var vCOMETH_Data_Eclairage = new COMETH_Data_Eclairage();

            // All overrides below are written to this working record, built from the input with
            // IsLocalModifiable set. Several later tests still read aRT_Ecl as entered.
            var vRT_Ecl = new RT_Data_Eclairage(aRT_Ecl) {IsLocalModifiable  = true};

            vCOMETH_Data_Eclairage.Index = aRT_Ecl.Index;

            // For Th_B, Th_EB and Tic_ref, every branch replaces the total power and the
            // management and dimming modes, so the entered values for these never reach the engine
            // in these modes.
            if (aMode == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_B || aMode == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_EB  || aMode == RT2012.Extensions.Enums.E_Mode_de_calcul.Tic_ref )
            {
                // Residential zones get a fixed total power of 1.4, no auxiliary power and
                // unfractioned management, and both the natural lighting ratio and the local ratio
                // are set to 1.
                if (aTypologie is Typologie_Residentiel)
                {
                    vRT_Ecl.Fr_Grad_Ecl = E_Fr_Grad_ecl.Gestion_non_fractionnee;
                    vRT_Ecl.Pecl_aux = 0;
                    vRT_Ecl.Pecl_tot = 1.4;
                    vRT_Ecl.Ratio_ecl_nat = 1;
                    vRT_Ecl.Gest_Ecl = E_Gest_Ecl.Interrupteur_manuel_marche_arret;
                    vRT_Ecl.Grad_Ecl = E_Grad_Ecl.Allumage_extinction_par_detection_seuil;
                    vRT_Ecl.Rat_local = 1;
                }
                else if (aTypologie is Typologie_Secondaire_Nuit && aRT_Ecl.Locaux_Secondaire_Nuit == E_Locaux_Secondaire_Nuit.Chambre || 
                        (aTypologie is Typologie_CiteU && aRT_Ecl.Locaux_Hebergement_Residence_Etudiante == E_Locaux_Hebergement_Residence_Etudiante.Chambre) ||
                        (aTypologie is Typologie_Foyer_JT && aRT_Ecl.Locaux_Hebergement_Occ_Continue == E_Locaux_Hebergement_Occ_Continue.Chambre ) || 
                        (aTypologie is Typologie_Etablissement_Sanitaire_Avec_Hebergement && aRT_Ecl.Locaux_Etablissement_Sanitaire_Avec_Hebergement == E_Locaux_Etablissement_Sanitaire_Avec_Hebergement.Chambre))
                {

                    vRT_Ecl.Pecl_tot = 4 ;
                    vRT_Ecl.Pecl_aux = 0;
                    vRT_Ecl.Gest_Ecl = E_Gest_Ecl.Interrupteur_manuel_marche_arret;
                    vRT_Ecl.Grad_Ecl = E_Grad_Ecl.Gradation_manuelle_en_fonction_de_lumiere_du_jour;

                }
                else if (aTypologie is Typologie_Hotel_1s_Nuit && aRT_Ecl.Locaux_Hotel_1etoile_Nuit == E_Locaux_Hotel_1etoile_Nuit.Chambre ||
                     (aTypologie is Typologie_Hotel_2s_Nuit && aRT_Ecl.Locaux_Hotel_2etoile_Nuit == E_Locaux_Hotel_2etoile_Nuit.Chambre) ||
                     (aTypologie is Typologie_Hotel_3s_Nuit && aRT_Ecl.Locaux_Hotel_3etoile_Nuit == E_Locaux_Hotel_3etoile_Nuit.Chambre) ||
                      (aTypologie is Typologie_Hotel_4s_Nuit && aRT_Ecl.Locaux_Hotel_4etoile_Nuit == E_Locaux_Hotel_4etoile_Nuit.Chambre))
                {

                    vRT_Ecl.Pecl_tot = 4.65;
                    vRT_Ecl.Pecl_aux = 0;
                    vRT_Ecl.Gest_Ecl = E_Gest_Ecl.Interrupteur_manuel_marche_arret;
                    vRT_Ecl.Grad_Ecl = E_Grad_Ecl.Gradation_manuelle_en_fonction_de_lumiere_du_jour;

                }
                else
                {
                    // Any other zone derives its total power from the typology. Example: if
                    // getEiref returns 250, Pecl_tot becomes 2 * 250 / 100 = 5.
                    double eiref;

                    eiref = 2;
                   
                    vRT_Ecl.Gest_Ecl = E_Gest_Ecl.Interrupteur_manuel_et_programmation_horaire;
                    vRT_Ecl.Grad_Ecl = E_Grad_Ecl.Gradation_manuelle_en_fonction_de_lumiere_du_jour;

                    vRT_Ecl.Pecl_tot = eiref * aTypologie.getEiref(vRT_Ecl) / 100;  //2 =Eiref en W/m²shon
                }

                 // Every branch above sets a management and dimming pair that passes both tests,
                 // so in these modes Pecl_aux always ends at 0 here.
                 if (vRT_Ecl.Gest_Ecl == E_Gest_Ecl.Interrupteur_manuel_markche_arret ||
                    vRT_Ecl.Gest_Ecl == E_Gest_Ecl.Interrupteur_manuel_marche_arret ||
                    vRT_Ecl.Gest_Ecl == E_Gest_Ecl.Interrupteur_manuel_et_programmation_horaire)
                 {
                     if (vRT_Ecl.Grad_Ecl == E_Grad_Ecl.Gradation_manuelle_en_fonction_de_lumiere_du_jour ||
                        vRT_Ecl.Grad_Ecl == E_Grad_Ecl.Allumage_extinction_par_detection_seuil)
                     {
                         vRT_Ecl.Pecl_aux = 0;
                     }
                 }

                 
            }
            else if (aMode == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_C || aMode == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_EC)
            {                      
              // Lookup table used only for the sales-area case of shopping centres, indexed by the
              // integer value of Eff_immo_projet.
              double[] eiref = new double[] { 20, 70, 80, 90, 110 };

              // Residential, night-bedroom and hotel-bedroom zones receive the same fixed values
              // as in the Th_B branch. Other typologies, apart from office sales areas and
              // shopping-centre zones, keep their entered values in these modes.
              if (aTypologie is Typologie_Residentiel)
                {
                    vRT_Ecl.Fr_Grad_Ecl = E_Fr_Grad_ecl.Gestion_non_fractionnee;
                    vRT_Ecl.Pecl_aux = 0;
                    vRT_Ecl.Pecl_tot = 1.4;
                    vRT_Ecl.Ratio_ecl_nat = 1;
                    vRT_Ecl.Gest_Ecl = E_Gest_Ecl.Interrupteur_manuel_marche_arret;
                    vRT_Ecl.Grad_Ecl = E_Grad_Ecl.Allumage_extinction_par_detection_seuil;
                    vRT_Ecl.Rat_local = 1;
                }
                else if (aTypologie is Typologie_Secondaire_Nuit && aRT_Ecl.Locaux_Secondaire_Nuit == E_Locaux_Secondaire_Nuit.Chambre ||
                        (aTypologie is Typologie_CiteU && aRT_Ecl.Locaux_Hebergement_Residence_Etudiante == E_Locaux_Hebergement_Residence_Etudiante.Chambre) ||
                        (aTypologie is Typologie_Foyer_JT && aRT_Ecl.Locaux_Hebergement_Occ_Continue == E_Locaux_Hebergement_Occ_Continue.Chambre) ||
                        (aTypologie is Typologie_Etablissement_Sanitaire_Avec_Hebergement && aRT_Ecl.Locaux_Etablissement_Sanitaire_Avec_Hebergement == E_Locaux_Etablissement_Sanitaire_Avec_Hebergement.Chambre))
                {

                    vRT_Ecl.Pecl_tot = 4;
                    vRT_Ecl.Pecl_aux = 0;
                    vRT_Ecl.Gest_Ecl = E_Gest_Ecl.Interrupteur_manuel_marche_arret;
                    vRT_Ecl.Grad_Ecl = E_Grad_Ecl.Gradation_manuelle_en_fonction_de_lumiere_du_jour;

                }
                else if (aTypologie is Typologie_Hotel_1s_Nuit && aRT_Ecl.Locaux_Hotel_1etoile_Nuit == E_Locaux_Hotel_1etoile_Nuit.Chambre ||
                      (aTypologie is Typologie_Hotel_2s_Nuit && aRT_Ecl.Locaux_Hotel_2etoile_Nuit == E_Locaux_Hotel_2etoile_Nuit.Chambre) ||
                     (aTypologie is Typologie_Hotel_3s_Nuit && aRT_Ecl.Locaux_Hotel_3etoile_Nuit == E_Locaux_Hotel_3etoile_Nuit.Chambre) ||
                      (aTypologie is Typologie_Hotel_4s_Nuit && aRT_Ecl.Locaux_Hotel_4etoile_Nuit == E_Locaux_Hotel_4etoile_Nuit.Chambre))
                {

                    vRT_Ecl.Pecl_tot = 4.65;
                    vRT_Ecl.Pecl_aux = 0;
                    vRT_Ecl.Gest_Ecl = E_Gest_Ecl.Interrupteur_manuel_marche_arret;
                    vRT_Ecl.Grad_Ecl = E_Grad_Ecl.Gradation_manuelle_en_fonction_de_lumiere_du_jour;

                }
                  else if (aTypologie is Typologie_Immeuble_bureaux && vRT_Ecl.Locaux_Bureau == E_Locaux_Bureau.Aire_de_vente)
                  {
                      if(vRT_Ecl.Pecl_tot  < 10)
                      {
                          // This check guards the division that follows: zero or negative
                          // efficiency throws before any ratio is computed.
                          if (aRT_Ecl.Eff_ecl_immo_projet <= 0)
                          {
                              throw new RT_Data_Exception(
                                  "La valeur de Eff_ecl_immo_projet doit être strictement supérieure à 0", aRT_Ecl,
                                  "Eff_ecl_immo_projet");
                          }

                          double vRat_Ecl = 100 * vRT_Ecl.Pecl_tot / aRT_Ecl.Eff_ecl_immo_projet;
                          double vEi_Proj;
                          // When the ratio reaches or exceeds Eiproj, nothing is added.
                          if(vRat_Ecl < aRT_Ecl.Eiproj)
                          {
                              vEi_Proj = (aRT_Ecl.Eiproj - vRat_Ecl) / 100;
                          }
                          else
                          {
                              vEi_Proj = 0;
                          }
                          vRT_Ecl.Pecl_tot += vEi_Proj;
                      }
                  }
                  else if (aTypologie is Typologie_Centre_Commerciel_Magasin_ZI)
                  {
                      // Storage reserves get a fixed total power of 50. Sales areas get an added
                      // share that shrinks as the entered power rises. Other zone kinds keep their
                      // entered power.
                      if (vRT_Ecl.Locaux_Commerce_Magazin_ZI == E_Locaux_Commerce_Magazin_ZI.Reserve_stockage)
                      {
                          vRT_Ecl.Pecl_tot = 50;
                      }
                      else if(aRT_Ecl.Locaux_Commerce_Magazin_ZI == E_Locaux_Commerce_Magazin_ZI.Aire_De_Vente) 
                      {
                          // Example: with Eff_immo_projet 0 the table gives 20, so the threshold
                          // is 20 * 80 / 20 = 80. An entered power of 40 then adds 50 * (1 - 40 /
                          // 80) = 25, giving 65. Because of Math.Max, any power of 80 or more adds
                          // nothing.
                          double vEmiss_Tech =20;
                          double vSeuil_Ecl_Nat = 80;
                          double vSeuil_Gestion = vEmiss_Tech * vSeuil_Ecl_Nat /  eiref[(int)aRT_Ecl.Eff_immo_projet];
                          double vPecl_tot_avant =  vRT_Ecl.Pecl_tot;
                          double vPecl_ec_nat = Math.Max(0, 50*(1 - vPecl_tot_avant / vSeuil_Gestion));
                          vRT_Ecl.Pecl_tot = vPecl_tot_avant + vPecl_ec_nat;
                      }

                  }
                  vRT_Ecl.Pecl_tot =  vRT_Ecl.Pecl_tot;
            }
            else
            {
                // The message names the unsupported mode.
                throw new NotSupportedException("Le mode de calcul " + aMode + " n'est pas supporté");
            }


            


          
          // This applies after both mode branches and reads the management and dimming values as
          // entered in aRT_Ecl, not any replacement set above. So in Th_C and Th_EC the auxiliary
          // power is zeroed only when the entered pair matches.
          if (   aRT_Ecl.Gest_Ecl == E_Gest_Ecl.Interrupteur_manuel_markche_arret ||
                aRT_Ecl.Gest_Ecl == E_Gest_Ecl.Interrupteur_manuel_marche_arret ||
                aRT_Ecl.Gest_Ecl == E_Gest_Ecl.Interrupteur_manuel_et_programmation_horaire)
          {
              if(aRT_Ecl.Grad_Ecl == E_Grad_Ecl.Gradation_manuelle_en_fonction_de_lumiere_du_jour ||
                 aRT_Ecl.Grad_Ecl == E_Grad_Ecl.Allumage_extinction_par_detection_seuil)
              {
                  vRT_Ecl.Pecl_aux = 0;
              }
          }

          vRT_Ecl.Ratio_ecl_nat = vRT_Ecl.Ratio_ecl_nat;


          vCOMETH_Data_Eclairage.Pecl_aux = vRT_Ecl.Pecl_aux;
          vCOMETH_Data_Eclairage.Ratio_ecl_nat = vRT_Ecl.Ratio_ecl_nat;
            // The convective and radiative shares of lighting gains sum to 1, and no part is
            // treated as not emitted.
            vCOMETH_Data_Eclairage.Crec_ecl_conv = RT_Constantes.m_Part_Apport_Interne_Convectif;
            vCOMETH_Data_Eclairage.Crec_ecl_rad = 1 - RT_Constantes.m_Part_Apport_Interne_Convectif;
            vCOMETH_Data_Eclairage.Crec_ecl_non_emis = 0;

            // Alocal scales the local ratio by aAgr. For residential zones Rat_local is forced to
            // 1, so Alocal equals aAgr.
            vCOMETH_Data_Eclairage.Alocal = vRT_Ecl.Rat_local * aAgr;

            // The fractioning enum is converted to the engine enum by its underlying value, so
            // both enums must keep matching values.
            vCOMETH_Data_Eclairage.Nb_Gest_Ecl = (COMETH.Moteur.Ecl.Eclairage.E_Fr_Grad_ecl)vRT_Ecl.Fr_Grad_Ecl;

            // The zone lighting indicator comes from the typology, not from the lighting record.
            vCOMETH_Data_Eclairage.Ind_Eclairage = Convert_Double(aTypologie.IndEclairageZone);

            // These sensitivity adjustments are copied back into the engine record's Pecl_tot
            // below and also reach the getC1 and getPointsForC2 inputs. For example, with 0.8 a
            // power of 5 becomes 4 there.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Eclairage_Locaux ||
                aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Puiss_Eclair_Locaux)
            {

                vRT_Ecl.Pecl_tot *= 0.8;
            }

            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Scenario_Pessimiste)
            {
                // Example: the pessimistic scenario turns 3 into 3.4 and the optimistic one turns
                // 3 into 2.6. Any other study type leaves the power unchanged.
                vRT_Ecl.Pecl_tot += 0.4;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Scenario_Optimiste)
            {
                vRT_Ecl.Pecl_tot -= 0.4;
            }
            vCOMETH_Data_Eclairage.Pecl_tot = vRT_Ecl.Pecl_tot;

            vCOMETH_Data_Eclairage.C1 = aTypologie.getC1(vRT_Ecl);

            vCOMETH_Data_Eclairage.Points_Courbe_C2 = aTypologie.getPointsForC2(vRT_Ecl);

            vRT_Ecl = null;
            return vCOMETH_Data_Eclairage;
        }

        /// <summary>
        /// Converts a zone's masks into engine records held in the shared aData_Masque_Collection
        /// and returns the collection position of each converted mask, in input order. A record
        /// judged equal by is_Exist to one already present is not added again, so several masks, or
        /// several calls, can return the same position.
        /// </summary>
        internal static int[] Convert_Data(NORBEMEX_Data_Masque_Collection aData_Masque_Collection, Data_Masque_Collection aRT_Data_Masque_Collection, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, double aalpha, double abeta, RT2012.Extensions.Enums.E_Mode_de_calcul aE_Mode_de_calcul)
        {
            var vRazVerticaux = new List<int>();
            
            // A mask of any type not tested below adds no entry, so the result can be shorter than
            // the input.
            foreach (IRT_Data_Masque aRT_Data_Masque in aRT_Data_Masque_Collection)
            {
                NORBEMEX_Data_Masque aCOMETH_Data_Masque;

                // In Tic_ref mode, horizontal and side masks are skipped entirely and only the
                // distant masks below are converted.
                if (aE_Mode_de_calcul != RT2012.Extensions.Enums.E_Mode_de_calcul.Tic_ref)
                {
                    if (aRT_Data_Masque is RT_Data_Masque_Horizontal)
                    {

                        aCOMETH_Data_Masque = Convert_Data((RT_Data_Masque_Horizontal)aRT_Data_Masque, aCollect_Ori_Alpha, aCollect_Ori_Beta, aalpha, abeta);

                        // is_Exist returns the position of a matching record or -1, which chooses
                        // between reuse and append.
                        int vRef = aData_Masque_Collection.is_Exist(aCOMETH_Data_Masque);

                        if (vRef != -1)
                        {
                            vRazVerticaux.Add(vRef);
                        }
                        else
                        {
                            // After appending, the record's Index is set to its position, Count -
                            // 1, so the Index and the returned position agree. For example, with
                            // three records present, the new one goes to position 3 and gets Index
                            // 3.
                            aData_Masque_Collection.Add((RT2012.Extensions.PlugOut.NORBEMEX_Data_Masque)(COMETH_Data_Masque_Horizontal)aCOMETH_Data_Masque);
                            unchecked
                            {
                                ((RT2012.Extensions.Base.NORBEMEX_Data_Base)aData_Masque_Collection[aData_Masque_Collection.Count - 1]).Index = aData_Masque_Collection.Count - 1;
                            }
                            vRazVerticaux.Add(unchecked (aData_Masque_Collection.Count - 1));
                        }
                    }

                    else if (aRT_Data_Masque is RT_Data_Masque_Vert_Droite)
                    {
                        // Right and left side masks are converted without orientation data, unlike
                        // horizontal and distant masks.
                        aCOMETH_Data_Masque = Convert_Data((RT_Data_Masque_Vert_Droite)aRT_Data_Masque);
                        int vRef = aData_Masque_Collection.is_Exist(aCOMETH_Data_Masque);

                        if (vRef != -1)
                        {
                            vRazVerticaux.Add(vRef);
                        }
                        else
                        {
                            aData_Masque_Collection.Add((RT2012.Extensions.PlugOut.NORBEMEX_Data_Masque)(COMETH_Data_Masque_Vert_Droite)aCOMETH_Data_Masque);
                            unchecked
                            {
                                ((RT2012.Extensions.Base.NORBEMEX_Data_Base)aData_Masque_Collection[aData_Masque_Collection.Count - 1]).Index = aData_Masque_Collection.Count - 1;
                            }
                            vRazVerticaux.Add(unchecked (aData_Masque_Collection.Count - 1));
                        }
                    }
                    else if (aRT_Data_Masque is RT_Data_Masque_Vert_Gauche)
                    {
                        aCOMETH_Data_Masque = Convert_Data((RT_Data_Masque_Vert_Gauche)aRT_Data_Masque);
                        int vRef = aData_Masque_Collection.is_Exist(aCOMETH_Data_Masque);

                        if (vRef != -1)
                        {
                            vRazVerticaux.Add(vRef);
                        }
                        else
                        {
                            aData_Masque_Collection.Add((COMETH_Data_Masque_Vert_Gauche)aCOMETH_Data_Masque);
                            unchecked
                            {
                                ((RT2012.Extensions.Base.NORBEMEX_Data_Base)aData_Masque_Collection[aData_Masque_Collection.Count - 1]).Index = aData_Masque_Collection.Count - 1;
                            }
                            vRazVerticaux.Add(unchecked (aData_Masque_Collection.Count - 1));
                        }
                    }
                }
                // Distant masks are handled in every mode, outside the Tic_ref test.
                if (aRT_Data_Masque is RT_Data_Masque_Lointain_Azimutal)
                {
                    aCOMETH_Data_Masque = Convert_Data((RT_Data_Masque_Lointain_Azimutal)aRT_Data_Masque, aCollect_Ori_Alpha, aCollect_Ori_Beta, aalpha, abeta);
                    int vRef = aData_Masque_Collection.is_Exist(aCOMETH_Data_Masque);
                    if (vRef != -1)
                    {
                        vRazVerticaux.Add(vRef);
                    }
                    else
                    {
                        aData_Masque_Collection.Add((COMETH_Data_Masque_Lointain_Azimutal)aCOMETH_Data_Masque);
                        unchecked
                        {
                            ((RT2012.Extensions.Base.NORBEMEX_Data_Base)aData_Masque_Collection[aData_Masque_Collection.Count - 1]).Index = aData_Masque_Collection.Count - 1;
                        }
                        vRazVerticaux.Add(unchecked (aData_Masque_Collection.Count - 1));
                    }
                }
                else if (aRT_Data_Masque is RT_Data_Masque_Lointain_Vertical)
                {
                    aCOMETH_Data_Masque = Convert_Data((RT_Data_Masque_Lointain_Vertical)aRT_Data_Masque, aCollect_Ori_Alpha, aCollect_Ori_Beta, aalpha, abeta);

                    int vRef = aData_Masque_Collection.is_Exist(aCOMETH_Data_Masque);

                    if (vRef != -1)
                    {
                        vRazVerticaux.Add(vRef);
                    }
                    else
                    {
                        aData_Masque_Collection.Add((COMETH_Data_Masque_Lointain_Vertical)aCOMETH_Data_Masque);
                        unchecked
                        {
                            ((RT2012.Extensions.Base.NORBEMEX_Data_Base)aData_Masque_Collection[aData_Masque_Collection.Count - 1]).Index = aData_Masque_Collection.Count - 1;
                        }
                        vRazVerticaux.Add(unchecked (aData_Masque_Collection.Count - 1));
                    }
                }
            }

            // The list is copied into an array of the same length and order.
            var result = new int[vRazVerticaux.Count];
            vRazVerticaux.CopyTo(result);
            return result;
        }
        
        /// <summary>
        /// Copies the horizontal mask dimensions. The orientation id comes from Find_Orientation
        /// with aalpha, abeta and the orientation lists, which are the same for every mask in one
        /// call.
        /// </summary>
        internal static COMETH_Data_Masque_Horizontal Convert_Data(RT_Data_Masque_Horizontal a_RT_Data_Masque, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, double aalpha, double abeta)
        {
            return new COMETH_Data_Masque_Horizontal
            {
                Dhm = a_RT_Data_Masque.Dhm,
                Dhp = a_RT_Data_Masque.Dhp,
                Index = a_RT_Data_Masque.Index,
                hp_b = a_RT_Data_Masque.hp_b,
                Id_Ori = Find_Orientation(aalpha, abeta, aCollect_Ori_Alpha, aCollect_Ori_Beta)
            };
        }

        internal static COMETH_Data_Masque_Lointain_Azimutal Convert_Data(RT_Data_Masque_Lointain_Azimutal a_RT_Data_Masque, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, double aalpha, double abeta)
        {
            var vCOMETH_Data_Masque_Lointain_Azimutal = new COMETH_Data_Masque_Lointain_Azimutal();

            // Vegetation becomes true only for Oui.
            vCOMETH_Data_Masque_Lointain_Azimutal.Vegetation = a_RT_Data_Masque.Vegetation == RT_Oui_Non.Oui;
            vCOMETH_Data_Masque_Lointain_Azimutal.Debut_Vegetation = a_RT_Data_Masque.Debut_Vegetation;
            vCOMETH_Data_Masque_Lointain_Azimutal.Fin_Vegetation = a_RT_Data_Masque.Fin_Vegetation;

            // The azimuth grid has 19 points from -90 to 90 in steps of 10: i = 0 gives -90, i = 9
            // gives 0 and i = 18 gives 90.
            vCOMETH_Data_Masque_Lointain_Azimutal.Az = new double[19];
            for (int i = 0; i < 19; i++)
            {
                vCOMETH_Data_Masque_Lointain_Azimutal.Az[i] = (i * 10) - 90;
            }
            vCOMETH_Data_Masque_Lointain_Azimutal.Gamma = a_RT_Data_Masque.Gamma;


            vCOMETH_Data_Masque_Lointain_Azimutal.Index = a_RT_Data_Masque.Index;

            vCOMETH_Data_Masque_Lointain_Azimutal.Id_Ori = Find_Orientation(aalpha, abeta, aCollect_Ori_Alpha, aCollect_Ori_Beta);

            return vCOMETH_Data_Masque_Lointain_Azimutal;
        }

        /// <summary>
        /// Copies the distance and height of a distant vertical mask and resolves its orientation
        /// the same way as the horizontal mask.
        /// </summary>
        internal static COMETH_Data_Masque_Lointain_Vertical Convert_Data(RT_Data_Masque_Lointain_Vertical a_RT_Data_Masque, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, double aalpha, double abeta)
        {
            return new COMETH_Data_Masque_Lointain_Vertical
            {
                De = a_RT_Data_Masque.De,
                Hpe = a_RT_Data_Masque.Hpe,
                Index = a_RT_Data_Masque.Index,
                Id_Ori = Find_Orientation(aalpha, abeta, aCollect_Ori_Alpha, aCollect_Ori_Beta)
            };
        }
    }
}
