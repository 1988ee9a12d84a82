/*
 * Maps generator inputs onto simulation data objects for gas absorption and gas engine
 * thermodynamic generators, filling in default, corrected or certified values according to each
 * input's status flags. The absorption path fixes the efficiency, standby auxiliary power and
 * 40-degree losses, sizes the performance matrices from the temperature grids, checks the
 * dimensions of the measured matrices, and scales matrix cells flagged as uncertified. The
 * reversible absorption builder wraps a heating and a cooling sub-generator and derives a
 * two-point downstream temperature range from them. The gas engine path copies identity and
 * part-load fields and then overwrites them from the status flags.
 */
using System.Linq;
using RE2020.Entree;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Entree.Gen;
using RE2020.Extensions.ServicesConstants;
using COMETH.Data.Entree.Gen;
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.AbsoGaz;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz;
using COMETH.Data.Entree.Data_Generation.Generateurs;
using RT_Types_Fonctionnements_Generateur = RE2020.Extensions.RT_Types_Fonctionnements_Generateur;

namespace RE2020.Prepro_RT
{
   // Partie Opération
   internal partial class Prepro_Generateur_Service
   {
      #region Partie GO
      #region PRIVATE Methodes

      #region PRIVATE Methodes COMETH

      /// <summary>
      /// Reads EchangeurEauFumees, Val_Temp_Aval and Pn_Gen from the data object, so these must be
      /// filled before the call. Only the Avec_Corrections and DonneesDefaut statuses change
      /// anything; for any other status, and for any mode other than the three tested, Rdt_Comp,
      /// Paux0 and Pertes_40deg keep the values they already had.
      /// </summary>
      private void Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie2(RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible aRT_Generateur_Thermodynamique,
                                                                                  COMETH_Data_Generateur_Thermodynamique_AbsoGaz_MonoPoste aData_Generateur_Thermodynamique)
      {
         #region Partie si non certifie 
         // With corrections, the input efficiency is treated as a percentage and turned into a
         // fraction before it is scaled. For example, Rdt_Comp 90 in HYDR_GAZ mode gives 0.9 ×
         // 0.95 = 0.855.
         if (aRT_Generateur_Thermodynamique.Statut_Autres_Donnees == E_Valeur_Certifie_Justifiee_Defaut.Avec_Corrections)
         {
            // Rendement ajusté en fonction du type de generateur 
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.HYDR_GAZ)
               aData_Generateur_Thermodynamique.Rdt_Comp = (aRT_Generateur_Thermodynamique.Rdt_Comp/100)*0.95;
            else if(aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.COND_GAZ)
               {
               // The flue-gas exchanger case is affine rather than a plain scale. For example, 90
               // gives 0.9 × 1.1 − 0.12 = 0.87, against 0.855 without the exchanger.
               if (aData_Generateur_Thermodynamique.EchangeurEauFumees == false) aData_Generateur_Thermodynamique.Rdt_Comp = (aRT_Generateur_Thermodynamique.Rdt_Comp/100)*0.95;
               else aData_Generateur_Thermodynamique.Rdt_Comp = (aRT_Generateur_Thermodynamique.Rdt_Comp/100)*1.1-0.12;
               }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.COND_INT)
            {
               // COND_INT takes a harsher factor without the exchanger. For example, 90 gives 0.81
               // without it and 0.855 with it.
               if (aData_Generateur_Thermodynamique.EchangeurEauFumees == false) aData_Generateur_Thermodynamique.Rdt_Comp = (aRT_Generateur_Thermodynamique.Rdt_Comp / 100) * 0.9;
               else aData_Generateur_Thermodynamique.Rdt_Comp = (aRT_Generateur_Thermodynamique.Rdt_Comp / 100) * 0.95;
            }
         }
         #endregion


         #region Partie si non certifié et défauts 
         // With default data, the input efficiency is ignored and a fixed or temperature-based
         // value is used instead.
         if (aRT_Generateur_Thermodynamique.Statut_Autres_Donnees == E_Valeur_Certifie_Justifiee_Defaut.DonneesDefaut)
         {
            // Rendement ajusté en fonction du type de generateur 
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.COND_GAZ)
            {
               // The exchanger variant falls as the highest downstream temperature rises. For
               // example, a maximum of 55 gives 1.10 − 0.003 × 60 = 0.92. Linq Max throws if
               // Val_Temp_Aval is empty.
               if (aData_Generateur_Thermodynamique.EchangeurEauFumees == false) aData_Generateur_Thermodynamique.Rdt_Comp = 0.80; 
               else aData_Generateur_Thermodynamique.Rdt_Comp = 1.10 - 0.003 * (aData_Generateur_Thermodynamique.Val_Temp_Aval.Max() + 5);
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.HYDR_GAZ)
               aData_Generateur_Thermodynamique.Rdt_Comp = 0.80;  
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.COND_INT)
            {
               // With the exchanger, COND_INT gets a constant 0.92 no matter what the temperatures
               // are.
               if (aData_Generateur_Thermodynamique.EchangeurEauFumees == false) aData_Generateur_Thermodynamique.Rdt_Comp = 0.80;
               else aData_Generateur_Thermodynamique.Rdt_Comp = 0.99 - 0.07;
            }
         }
         #endregion
         #region Paux 
         // Paux0 and Pertes_40deg get defaults only under DonneesDefaut. Under any other status
         // they are left as the caller set them.
         if (aRT_Generateur_Thermodynamique.Statut_Autres_Donnees == E_Valeur_Certifie_Justifiee_Defaut.DonneesDefaut)
         {
            #region Paux0 
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.COND_GAZ)
            {
               // Linear interpolation between 30 at 20000 and 300 at 400000, held flat outside
               // that range. For example, Pn_Gen 210000 gives 30 + (190000 / 380000) × 270 = 165.
               if (aData_Generateur_Thermodynamique.Pn_Gen < 20000) aData_Generateur_Thermodynamique.Paux0 = 30;
               else if (aData_Generateur_Thermodynamique.Pn_Gen < 400000)
                  aData_Generateur_Thermodynamique.Paux0 = 30 + ((aData_Generateur_Thermodynamique.Pn_Gen - 20000) / 380000) * (300 - 30);
               else
                  aData_Generateur_Thermodynamique.Paux0 = 300;
               // Same breakpoints as Paux0, running from 900 to 5500. For example, Pn_Gen 210000
               // gives 900 + 0.5 × 4600 = 3200.
               if (aData_Generateur_Thermodynamique.Pn_Gen < 20000) aData_Generateur_Thermodynamique.Pertes_40deg = 900;
               else if (aData_Generateur_Thermodynamique.Pn_Gen < 400000)
                  aData_Generateur_Thermodynamique.Pertes_40deg = 900 + ((aData_Generateur_Thermodynamique.Pn_Gen - 20000) / 380000) * (5500 - 900);
               else
                  aData_Generateur_Thermodynamique.Pertes_40deg = 5500;
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.COND_INT)
            {
               // COND_INT uses the same Paux0 and loss curves as COND_GAZ, and the losses are then
               // raised afterwards.
               if (aData_Generateur_Thermodynamique.Pn_Gen < 20000) aData_Generateur_Thermodynamique.Paux0 = 30;
               else if (aData_Generateur_Thermodynamique.Pn_Gen < 400000)
                  aData_Generateur_Thermodynamique.Paux0 = 30 + ((aData_Generateur_Thermodynamique.Pn_Gen - 20000) / 380000) * (300 - 30);
               else
                  aData_Generateur_Thermodynamique.Paux0 = 300;
               if (aData_Generateur_Thermodynamique.Pn_Gen < 20000) aData_Generateur_Thermodynamique.Pertes_40deg = 900;
               else if (aData_Generateur_Thermodynamique.Pn_Gen < 400000)
                  aData_Generateur_Thermodynamique.Pertes_40deg = 900 + ((aData_Generateur_Thermodynamique.Pn_Gen - 20000) / 380000) * (5500 - 900);
               else
                  aData_Generateur_Thermodynamique.Pertes_40deg = 5500;
               // For example, 3200 from the interpolation becomes 3520.
               aData_Generateur_Thermodynamique.Pertes_40deg = aData_Generateur_Thermodynamique.Pertes_40deg * 1.1; // On admet 10% supplémentaire en deux puissance, par rapport à la condensation
            }
            else if(aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.HYDR_GAZ)
            {
               // HYDR_GAZ has a steeper curve, from 30 at 20000 up to 600 at 200000. For example,
               // Pn_Gen 110000 gives 30 + (90000 / 180000) × 570 = 315.
               if (aData_Generateur_Thermodynamique.Pn_Gen < 20000) aData_Generateur_Thermodynamique.Paux0 = 30;
               else if (aData_Generateur_Thermodynamique.Pn_Gen < 200000) aData_Generateur_Thermodynamique.Paux0 = 30 + ((aData_Generateur_Thermodynamique.Pn_Gen - 20000) / 180000) * (600 - 30);
               else
                  aData_Generateur_Thermodynamique.Paux0 = 600;
               // The loss curve starts at 10000 rather than 20000. For example, Pn_Gen 105000
               // gives 900 + (95000 / 190000) × 4600 = 3200.
               if (aData_Generateur_Thermodynamique.Pn_Gen < 10000) aData_Generateur_Thermodynamique.Pertes_40deg = 900;
               else if (aData_Generateur_Thermodynamique.Pn_Gen < 200000) aData_Generateur_Thermodynamique.Pertes_40deg = 900 + ((aData_Generateur_Thermodynamique.Pn_Gen - 10000) / 190000) * (5500 - 900);
               else
                  aData_Generateur_Thermodynamique.Pertes_40deg = 5500;  

            }


            #endregion
         }
            #endregion


      }
      /// <summary>
      /// Sizes the performance, full-load absorbed power and full-load auxiliary power matrices
      /// from the data object's temperature grids. When the input is measured data, it also
      /// requires every input matrix to have exactly the same shape. The new matrices are left
      /// zero-filled here.
      /// </summary>
      private void Initialize_Matrice_Data_Generateur(RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible aRT_Generateur_Thermodynamique,
                                                      COMETH_Data_Generateur_Thermodynamique_AbsoGaz_MonoPoste aCOMETH_Data_Generateur_Thermodynamique)
      {

         // Val_Temp_Amont and Val_Temp_Aval must already be set on the data object; the grid sizes
         // come from their lengths.
         int l_Nb_Temp_Amont = aCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont.Length;
         int l_Nb_Temp_Aval = aCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval.Length;
         string l_Generateur = aCOMETH_Data_Generateur_Thermodynamique.Id_Fou_Gen.ToString();// le type du générateur en string

         aCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Amont = l_Nb_Temp_Amont;
         aCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval = l_Nb_Temp_Aval;
         // Rows index downstream temperatures and columns index upstream ones. For example, 3
         // downstream and 4 upstream values give 3×4 matrices.
         aCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances = new double[l_Nb_Temp_Aval, l_Nb_Temp_Amont];
         aCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge = new double[l_Nb_Temp_Aval, l_Nb_Temp_Amont];
         aCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Auxi_Pleine_Charge = new double[l_Nb_Temp_Aval, l_Nb_Temp_Amont];
         // The shape checks run only for measured data. For other statuses, GUE, Pabs, COR and
         // Paux_pc are not inspected at all.
         if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Donnees_Mesur)
         {

            // The checks run in sequence, so only the first mismatch is reported, and the
            // exception names the field at fault.
            if(aRT_Generateur_Thermodynamique.GUE.GetLength(0) != l_Nb_Temp_Aval)
               throw new InputDataException($@"Générateur thermodynamique (nom:{aRT_Generateur_Thermodynamique.Name}), fonction{l_Generateur}: la matrice des performances doit avoir {l_Nb_Temp_Aval.ToString()} lignes pour cette machine. Cf. Méthode Section 6.22",
                                           aRT_Generateur_Thermodynamique, "Performance");
            if(aRT_Generateur_Thermodynamique.GUE.GetLength(1) != l_Nb_Temp_Amont)
               throw new InputDataException($@"Générateur thermodynamique (nom:{aRT_Generateur_Thermodynamique.Name}), fonction{l_Generateur}: la matrice des performances doit avoir {l_Nb_Temp_Amont.ToString()} colonnes pour cette machine. Cf. Méthode Section 6.22",
                                           aRT_Generateur_Thermodynamique, "Performance");
            if(aRT_Generateur_Thermodynamique.Pabs.GetLength(0) != l_Nb_Temp_Aval)
               throw new InputDataException($@"La matrice des puissances absorbées doit avoir {l_Nb_Temp_Aval.ToString()} lignes pour cette machine. Cf. Méthode Section 6.22",
                                           aRT_Generateur_Thermodynamique, nameof(RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible.Pabs));
            if(aRT_Generateur_Thermodynamique.Pabs.GetLength(1) != l_Nb_Temp_Amont)
               throw new InputDataException($@"La matrice des puissances absorbées performances doit avoir {l_Nb_Temp_Amont.ToString()} colonnes pour cette machine. Cf. Méthode Section 6.22",
                                           aRT_Generateur_Thermodynamique, nameof(RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible.Pabs));
            if(aRT_Generateur_Thermodynamique.COR.GetLength(0) != l_Nb_Temp_Aval)
               throw new InputDataException($@"La matrice des indiateurs de certification doit avoir {l_Nb_Temp_Aval.ToString()} lignes pour cette machine. Cf. Méthode Section 6.22",
                                           aRT_Generateur_Thermodynamique, nameof(RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible.COR));
            if(aRT_Generateur_Thermodynamique.COR.GetLength(1) != l_Nb_Temp_Amont)
               throw new InputDataException($@"La matrice des indiateurs de certification doit avoir {l_Nb_Temp_Amont.ToString()} colonnes pour cette machine. Cf. Méthode Section 6.22",
                                           aRT_Generateur_Thermodynamique, nameof(RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible.COR));
            if(aRT_Generateur_Thermodynamique.Paux_pc.GetLength(0) != l_Nb_Temp_Aval)
               throw new InputDataException($@"La matrice des puissances d'auxiliares doit avoir {l_Nb_Temp_Aval.ToString()} lignes pour cette machine. Cf. Méthode Section 6.22",
                                           aRT_Generateur_Thermodynamique, nameof(RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible.Paux_pc));
            if(aRT_Generateur_Thermodynamique.Paux_pc.GetLength(1) != l_Nb_Temp_Amont)
               throw new InputDataException($@"La matrice des puissances d'auxiliares doit avoir {l_Nb_Temp_Amont.ToString()} colonnes pour cette machine. Cf. Méthode Section 6.22",
                                           aRT_Generateur_Thermodynamique, nameof(RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible.Paux_pc));
         }
      }
      /// <summary>
      /// Scales aCop in place wherever the matching COR flag is 2, leaves cells flagged 1
      /// unchanged, and rejects any other flag unless the cell value is zero. The loop bounds come
      /// from COR, so aCop must be at least as large as COR in both dimensions.
      /// </summary>
      private void Applique_Correction_SiNon_Certifie_Gene_Thermo_Abso(double[,] aCop,
                                                                       RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible aGenerateurThermo,
                                                                       double aCoef_Cor)
      {
         // The checked context applies only to integer arithmetic such as the loop counters. The
         // double multiplications are unaffected by it.
         checked
         {
            for(int i = ((int) (0)), stop_i = ((int) ((aGenerateurThermo.COR.GetLength((int) (0)) - 1))); i <= stop_i; i += (((int) (1))))
            {

               for(int j = ((int) (0)), stop_j = ((int) ((aGenerateurThermo.COR.GetLength((int) (1)) - 1))); j <= stop_j; j += (((int) (1))))
               {
                  // For example, with COR[0,1] = 2, aCop[0,1] = 3.0 and aCoef_Cor = 0.9, the cell
                  // becomes 2.7. A cell with flag 0 and value 0 passes silently, while a cell with
                  // flag 0 and value 3.0 throws.
                  if (aGenerateurThermo.COR[i, j] == 2)
                     aCop[i, j] = aCop[i,j]*aCoef_Cor;
                  else
                     if (aGenerateurThermo.COR[i, j] != 1 && aCop[i, j] != 0)
                     throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2", aGenerateurThermo, "COR");

               }

            }

         }

      }

      /// <summary>
      /// Builds a reversible absorption generator from two sub-generators, one for heating and one
      /// for cooling, each created from its own input. It then copies the shared identity and
      /// priority fields and sets the combined downstream temperature range.
      /// </summary>
      private COMETH_Data_Generateur Create_Generateur_Thermodynamique_AbsoGaz_Reversible(RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible aRT_Data_Generateur_Thermodynamique_Reversible)
      {

         COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Reversible l_Data_Generateur_Thermodynamique = new COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Reversible();
         


         // Each result is cast to the matching concrete type. If the builder returns another type,
         // an InvalidCastException is raised.
         l_Data_Generateur_Thermodynamique.Generateur_Thermo_Chauffage = (COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage)Create_Generateur_Thermodynamique_Absorption_Gaz(
               aRT_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage);
            l_Data_Generateur_Thermodynamique.Generateur_Thermo_Refroidissement = (COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid)Create_Generateur_Thermodynamique_Absorption_Gaz(aRT_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement);
            
            // Rdim is also pushed down to both sub-generators below, so all three objects end up
            // with the same sizing ratio.
            l_Data_Generateur_Thermodynamique.Rdim = aRT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            
            // data of the RT
            l_Data_Generateur_Thermodynamique.Index = aRT_Data_Generateur_Thermodynamique_Reversible.Index;
            l_Data_Generateur_Thermodynamique.Name = aRT_Data_Generateur_Thermodynamique_Reversible.Name;
            l_Data_Generateur_Thermodynamique.Idpriorite_Ch = aRT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Ch;
            l_Data_Generateur_Thermodynamique.Idpriorite_Fr = aRT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Fr;
            l_Data_Generateur_Thermodynamique.Id_Groupe = aRT_Data_Generateur_Thermodynamique_Reversible.Id_Groupe;


            // The composite carries a zero nominal power and a fixed operating type. It is marked
            // as producing heat even though it also holds the cooling part.
            l_Data_Generateur_Thermodynamique.Id_En_Gen = E_Id_En_Gen.Chaleur;
            l_Data_Generateur_Thermodynamique.Pn_Gen = 0;
            l_Data_Generateur_Thermodynamique.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.THER_ABS_GAZ_NV_REV;
            
            // on prend la borne inf du refroidissement et la supérieure du chauffage
            l_Data_Generateur_Thermodynamique.Val_Temp_Aval = new double[] { l_Data_Generateur_Thermodynamique.Generateur_Thermo_Refroidissement.Val_Temp_Aval[0], 
                                                                             l_Data_Generateur_Thermodynamique.Generateur_Thermo_Chauffage.Val_Temp_Aval[l_Data_Generateur_Thermodynamique.Generateur_Thermo_Chauffage.Nb_Temp_Aval-1] };
            // The range takes the first cooling downstream value and the last heating value at
            // index Nb_Temp_Aval − 1, so the heating Nb_Temp_Aval must match its array length. For
            // example, cooling [7, 12, 18] and heating [35, 45, 55] give [7, 55].
            l_Data_Generateur_Thermodynamique.Nb_Temp_Aval = 2;
            
            // Sous Types
            l_Data_Generateur_Thermodynamique.Generateur_Thermo_Chauffage.Rdim = aRT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            // Set after the sub-generators are built, so this overrides any Rdim they received
            // during construction.
            l_Data_Generateur_Thermodynamique.Generateur_Thermo_Refroidissement.Rdim = aRT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            return l_Data_Generateur_Thermodynamique;
      }

      /// <summary>
      /// Copie les valeurs utiles des RT gener
      /// Précalcul les valeurs sans calculer les p.a.c = système unitaire
      /// </summary>
      /// <param name="aRT_Generateur_Thermodynamique"></param>
      /// <param name="aData_Generateur_Thermodynamique"></param>
      private void Copy_Generateur_Thermodynamique_Moteur_Gaz_Mono_Service(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible aRT_Generateur_Thermodynamique,
                                                                           COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_MonoPoste aData_Generateur_Thermodynamique
                                                                           )
      {

         #region Partie Générique 
         // Copies the gas engine generator input onto the data object first and then overwrites
         // part-load and auxiliary values according to the status flags. Because of that order,
         // later assignments take precedence over the raw copies made here.
         aData_Generateur_Thermodynamique.Index = aRT_Generateur_Thermodynamique.Index;
         aData_Generateur_Thermodynamique.Name = aRT_Generateur_Thermodynamique.Name;

         aData_Generateur_Thermodynamique.Id_type = E_Generateur.Thermodynamique;
         aData_Generateur_Thermodynamique.Id_En_Gen = E_Id_En_Gen.Chaleur;

         aData_Generateur_Thermodynamique.Id_Fl_Amont = aRT_Generateur_Thermodynamique.Id_Fl_Amont;
         aData_Generateur_Thermodynamique.Id_Source_Amont = aRT_Generateur_Thermodynamique.Id_Source_Amont;
         #endregion
         #region Partie MG
         
         // Raw LRcontmin and CCP_LRcontmin copied here are replaced further down for every engine
         // that is not modulating, and for modulating ones with default or corrected status.
         aData_Generateur_Thermodynamique.Type_Lim_T = aRT_Generateur_Thermodynamique.Lim_Theta;
         aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin;
         aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin;
         aData_Generateur_Thermodynamique.Paux_uint = aRT_Generateur_Thermodynamique.Paux_uint;

         // The pivot absorbed power becomes the nominal absorbed power.
         aData_Generateur_Thermodynamique.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs_Pivot;

         aData_Generateur_Thermodynamique.Rdim = aRT_Generateur_Thermodynamique.Rdim;
         
         #endregion

         aData_Generateur_Thermodynamique.Idpriorite_Ch = aRT_Generateur_Thermodynamique.Idpriorite_Ch;
         aData_Generateur_Thermodynamique.Idpriorite_Fr = aRT_Generateur_Thermodynamique.Idpriorite_Fr;

         #region Partie GO

         // Valeur Defaut 


         aData_Generateur_Thermodynamique.Deq = m_Deq_MG_Conventionnel;

         #region Application de la retour des USAGES
         // Runs before any defaulting, so it sees the input values exactly as given.
         Test_Param_Point_de_charge(aRT_Generateur_Thermodynamique);

         #region Calcul Avant reinitialisation pour les valeurs par defaut 


         // Only a modulating engine keeps a minimum continuous load ratio derived from its status.
         // Any other operating mode gets 1 for both values.
         if (aRT_Generateur_Thermodynamique.Fonct_Moteur == E_Fonctionnement_Moteur.Modulant)
         {

            if (aRT_Generateur_Thermodynamique.Statut_CP == E_Valeur_Certifie_Justifiee_Defaut.DonneesDefaut)
            {
               aData_Generateur_Thermodynamique.LRcontmin = m_LRContMin_MG_Default;

               // This branch tests Id_Fou_Gen on the data object, which this method never sets, so
               // the caller must set it beforehand for the right default to be chosen.
               if (aData_Generateur_Thermodynamique.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.MOT_GAZ_MOD)
               {
                  aData_Generateur_Thermodynamique.CCP_LRcontmin = m_CCP_LRContMin_MG_Default_fr;
               }
               else
               {
                  aData_Generateur_Thermodynamique.CCP_LRcontmin = m_CCP_LRContMin_MG_Default;
               }
            }
            else if (aRT_Generateur_Thermodynamique.Statut_CP == E_Valeur_Certifie_Justifiee_Defaut.Avec_Corrections)
            {

               // Corrected status shifts the ratio by an additive correction and scales the
               // coefficient by a multiplicative one, both taken from the input values.
               aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin +
                  m_LRContMin_MG_Correction;
               aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin *
                  m_CcpLRContMin_MG_Correction;


            }
            else if(aRT_Generateur_Thermodynamique.Statut_CP == E_Valeur_Certifie_Justifiee_Defaut.Certifie)
            {
               // Certified values are used as given, which repeats the raw copy made earlier.
               aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin;
               aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin;
            }
            else
            {
               // Any status other than the three handled aborts preprocessing for this generator.
               throw new InputDataException("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2", aRT_Generateur_Thermodynamique, nameof(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible.Statut_CP));
            }
         }else
         {
            // A value of 1 means the minimum continuous load is full load.
            aData_Generateur_Thermodynamique.LRcontmin = 1;
            aData_Generateur_Thermodynamique.CCP_LRcontmin = 1;
         }
         #endregion 



         // The default applies only to the ChauffageEau and Chauffage modes, which share the same
         // default. In any other mode Paux0 is left untouched.
         if (aRT_Generateur_Thermodynamique.Statut_Paux0 == RT_Valeur_Declaree_Defaut.Defaut)
         {

            // The default and the declared value are both multiplied by 1000 before being stored.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mod6.ChauffageEau) aData_Generateur_Thermodynamique.Paux0 = m_Paux0_ChEcs_MG_Default * 1000;
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mod6.Chauffage) aData_Generateur_Thermodynamique.Paux0 = m_Paux0_ChEcs_MG_Default * 1000;
         }
         else if (aRT_Generateur_Thermodynamique.Statut_Paux0 == RT_Valeur_Declaree_Defaut.Declare)
         {
            aData_Generateur_Thermodynamique.Paux0 = aRT_Generateur_Thermodynamique.Paux0 * 1000;
         }
         else
         {
            // A status that is neither default nor declared aborts, as the Statut_CP check does.
            throw new InputDataException("La valeur prise par Statut_Paux0 est inconnue. Choisir entre 1 ou 2", aRT_Generateur_Thermodynamique, nameof(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible.Statut_Paux0));
         }
         #endregion



         // Rdim is assigned a second time with the same input value, so the earlier assignment has
         // no further effect.
         aData_Generateur_Thermodynamique.Rdim = aRT_Generateur_Thermodynamique.Rdim;

         if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mod6.ChauffageEau || aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mod6.Chauffage)
         {
            // Dfou0 depends on the emitter type, from 32 for underfloor down to 2 for cast-iron
            // radiators. Any other emitter, or any other mode, leaves Dfou0 as it was.
            if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Plancher) aData_Generateur_Thermodynamique.Dfou0 = 32;
            else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Plafond) aData_Generateur_Thermodynamique.Dfou0 = 19;
            else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.RadiateurMixte) aData_Generateur_Thermodynamique.Dfou0 = 6;
            else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.RadiateurFonte) aData_Generateur_Thermodynamique.Dfou0 = 2;
         }

         #endregion




      }

      #endregion COMETH

      #endregion PRIVATE Methodes

      #endregion

   }
}
