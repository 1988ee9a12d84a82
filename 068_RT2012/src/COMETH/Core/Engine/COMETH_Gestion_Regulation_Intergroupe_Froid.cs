// Brought from 046_RE2020 (Core/Engine/COMETH_Gestion_Regulation_Intergroupe_Froid.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Linq;
using RT2012.Extensions.Distribution_Groupe_Froid;
using COMETH.Data.Sortie.Dis.Data_Gestion_Regulation_Distribution_Intergroupe;
using COMETH.Data.Sortie.Dis.Data_Distribution;
using COMETH.Moteur.Dis.Distribution_Groupe;

// Code généré à l'aide d'EA-Studio
namespace COMETH
{
   /// <summary>
   /// Cooling inter-group network regulation. It keeps one engine distribution per secondary
   /// cooling group and combines their flows, return temperatures and downstream air temperatures
   /// into the network's own values.
   /// </summary>
   public class COMETH_Gestion_Regulation_Intergroupe_Froid : COMETH_Gestion_Regulation_Intergroupe
   {
      #region Field

      /// <summary>
      /// Engine distributions that Transfert_Data builds in the order of the input iterator. Init
      /// reads element 0, while Irelance and the return and air temperature calculations go through
      /// all of them.
      /// </summary>
      IMoteur_Distribution_Groupe_Froid_Collection m_Dist_Second_Froid_Collection;
      /// <summary>
      /// Set to 100 on each fictitious-network pass; nothing in this class lowers it afterwards.
      /// </summary>
      double m_Theta_Min_Fr;
      #endregion

      #region Constructor
      /// <summary>
      /// Unlike the other constructor, this one leaves m_Fonction_Prim as the base sets it. The
      /// collection starts empty and is filled later by Transfert_Data.
      /// </summary>
      public COMETH_Gestion_Regulation_Intergroupe_Froid(COMETH_Data_Gestion_Regulation_Intergroupe_Froid aGes_Reg_Primaire_Froid, COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe aData_Sortie_Gestion_Regulation_Distribution_Intergroupe)
          : base(aGes_Reg_Primaire_Froid, aData_Sortie_Gestion_Regulation_Distribution_Intergroupe)
      {
         m_Dist_Second_Froid_Collection = new COMETH_Distribution_Groupe_Froid_Collection();
      }

      public COMETH_Gestion_Regulation_Intergroupe_Froid(RT_Type_2nd aType_Reseau_Distribution, COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe aData_Sortie_Gestion_Regulation_Distribution_Intergroupe)
          : base(aType_Reseau_Distribution, aData_Sortie_Gestion_Regulation_Distribution_Intergroupe)
      {
         m_Fonction_Prim = E_Fonction_Prim.Reseau_Intergroupe_Froid;
         m_Dist_Second_Froid_Collection = new COMETH_Distribution_Groupe_Froid_Collection();
      }
      #endregion

      #region Property
      public double Theta_Min_Fr
      {
         get { return m_Theta_Min_Fr; }
         set { m_Theta_Min_Fr = value; }
      }
      /// <summary>
      /// True as soon as any distribution's cooling regulation asks for a restart, and the loop
      /// stops at that first one. With an empty collection the result is false, and m_Irelance is
      /// overwritten on every read.
      /// </summary>
      public bool Irelance
      {
         get
         {
            m_Irelance = false;
            foreach (IMoteur_Distribution_Groupe_Froid Dist_Second_Froid in m_Dist_Second_Froid_Collection)
            {
               if (Dist_Second_Froid.Gestion_Regulation_Froid.Irelance)
               {
                  m_Irelance = true;
                  return m_Irelance;
               }
            }
            return m_Irelance;
         }
      }

      public IMoteur_Distribution_Groupe_Froid_Collection Dist_Second_Froid_Collection
      {
         get { return m_Dist_Second_Froid_Collection; }
         set { m_Dist_Second_Froid_Collection = value; }
      }
      #endregion

      #region Method
      /// <summary>
      /// Picks, once, which equivalent downstream air formula Calcul_Reseau_Fictif will run,
      /// judging only by the first distribution. The collection must therefore hold at least one
      /// element, so Transfert_Data has to run before Init.
      /// </summary>
      public override void Init()
      {
         base.Init();
         if (m_Dist_Second_Froid_Collection[0].IsConnectedToBoucheConduit)
            Calcul_Theta_Air_Equivalent = Calcul_Theta_Air_Equivalent_Batteries;
         else
            Calcul_Theta_Air_Equivalent = Calcul_Theta_Air_Equivalent_Emetteurs;
      }

      /// <summary>
      /// For each input distribution, a new output record goes into the shared output collection
      /// before the engine distribution that writes into it is built, so records and engine
      /// distributions are appended in the same order. Each engine distribution also gets its own
      /// cooling group regulation, built from the input's regulation data.
      /// </summary>
      public void Transfert_Data(COMETH_Data_Gestion_Regulation_Intergroupe_Froid aGes_Reg_Primaire_Froid)
      {
         var enumerator = aGes_Reg_Primaire_Froid.IDist_Second_Froid_iterator;
         while (enumerator.MoveNext())
         {

            COMETH_Data_Sortie_Distribution_Groupe Data_Sortie_Distribution_Groupe = null;
            Data_Sortie_Distribution_Groupe = new COMETH_Data_Sortie_Distribution_Groupe();
            m_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe.Data_Sortie_Distribution_Collection.Add(Data_Sortie_Distribution_Groupe);

            COMETH_Distribution_Groupe_Froid Dist_Second_Froid = new COMETH_Distribution_Groupe_Froid((enumerator.Current as COMETH_Data_Distribution_Groupe_Froid), Data_Sortie_Distribution_Groupe);
            Dist_Second_Froid.Gestion_Regulation_Froid = new COMETH_Gestion_Regulation_Groupe_Froid(enumerator.Current.IGestion_Regulation_Froid);

            m_Dist_Second_Froid_Collection.Add(Dist_Second_Froid);
         }
      }
      /// <summary>
      /// With no operating temperature difference, the return temperature equals departure.
      /// Otherwise it is the flow-weighted mix of each group's return, plus any residual flow above
      /// the total requested flow coming back at departure temperature, divided by the effective
      /// flow. Example: flows 2 and 3 returning at 12 and 14, a residual excess of 1 at departure
      /// 7, Qeff 6 gives (24 + 42 + 7) / 6 ≈ 12.17.
      /// </summary>
      protected override void Calcul_Temperature_Retour()
      {
         double Sum_Debit_Theta_Retour = 0;
         if (m_Delta_Fonc == 0)
            m_Theta_Retour = m_Theta_Depart;
         else
         {
            foreach (IMoteur_Distribution_Groupe_Froid Dist_Second_Froid in m_Dist_Second_Froid_Collection)
            {
               Sum_Debit_Theta_Retour += Dist_Second_Froid.Gestion_Regulation_Froid.Qeff * Dist_Second_Froid.Gestion_Regulation_Froid.Theta_Retour_2nd;
            }
            m_Theta_Retour = (Sum_Debit_Theta_Retour + Math.Max(0.0, m_Qresid - m_Qtot_Req) * m_Theta_Depart) / (m_Qeff);
         }
      }
      public override void Calcul_Reseau_Hydraulique()
      {
         base.Calcul_Reseau_Hydraulique();
      }
      /// <summary>
      /// Runs the delegate chosen in Init after the base fictitious network, so Init must have been
      /// called first.
      /// </summary>
      public override void Calcul_Reseau_Fictif()
      {
         base.Calcul_Reseau_Fictif();
         m_Theta_Min_Fr = 100;
         Calcul_Theta_Air_Equivalent();
      }
      /// <summary>
      /// Adds surface-ratio-weighted air temperatures into m_Theta_air_aval_eq. For group
      /// distributions, consecutive entries with the same group index add that group only once. For
      /// air handling distributions, every group served is weighted by the unit's mixing
      /// temperature; for example, ratios 0.6 and 0.4 with mixing at 25 give 15 + 10 = 25.
      /// </summary>
      private void Calcul_Theta_Air_Equivalent_Emetteurs()
      {
         int? IdGr = null;
         foreach (IMoteur_Distribution_Groupe_Froid Dist_Second_Froid in m_Dist_Second_Froid_Collection)
         {
            if (Dist_Second_Froid is COMETH_Distribution_Groupe_Froid)
            {
               COMETH_Gestion_Regulation_Groupe_Froid Gestion_Regulation_Froid = (COMETH_Gestion_Regulation_Groupe_Froid)Dist_Second_Froid.Gestion_Regulation_Froid;
               if (IdGr == null)
                  m_Theta_air_aval_eq += m_Rat_Surf_Gr[Gestion_Regulation_Froid.Groupe.Index] * (Gestion_Regulation_Froid.Groupe.Temp_air);
               else
               {
                  if (IdGr != Gestion_Regulation_Froid.Groupe.Index)
                     m_Theta_air_aval_eq += m_Rat_Surf_Gr[Gestion_Regulation_Froid.Groupe.Index] * (Gestion_Regulation_Froid.Groupe.Temp_air);
               }
               IdGr = Gestion_Regulation_Froid.Groupe.Index;
            }
            else if (Dist_Second_Froid is COMETH_Distribution_CTA_Froid)
            {
               foreach (COMETH_Groupe Groupe in ((COMETH_Gestion_Regulation_CTA_Froid)Dist_Second_Froid.Gestion_Regulation_Froid).Groupe_Collection)
               {
                  m_Theta_air_aval_eq += m_Rat_Surf_Gr[Groupe.Index] * (((COMETH_Gestion_Regulation_CTA_Froid)Dist_Second_Froid.Gestion_Regulation_Froid).Ventilation_Mecanique.T_melange);
               }
            }
         }
      }
      /// <summary>
      /// For distributions that blow through a duct outlet, the equivalent temperature is the
      /// mass-flow-weighted mean of the blowers whose Index equals the distribution's
      /// IdBoucheConduit. Example: 0.2 at 18 and 0.3 at 16 give (3.6 + 4.8) / 0.5 = 16.8.
      /// </summary>
      private void Calcul_Theta_Air_Equivalent_Batteries()
      {
         double SumQma = 0;
         foreach (IMoteur_Distribution_Groupe_Froid Dist_Second_Froid in m_Dist_Second_Froid_Collection)
         {
            foreach (IMoteur_Ventil_Specifique_Souffle Ventil_Specifique_Souffle in (Dist_Second_Froid.Gestion_Regulation_Froid as COMETH_Gestion_Regulation_Groupe_Froid).Groupe.Ventil_Specifique_Souffle_Collection)
            {
               if (Ventil_Specifique_Souffle.Index == (Dist_Second_Froid as COMETH_Distribution_Groupe_Froid).IdBoucheConduit)
                  SumQma += Ventil_Specifique_Souffle.Echange_Air.Qmaj;
            }

         }
         // With no matching airflow, a flow-weighted mean would divide by zero. The code instead
         // falls back to surface-ratio weighting of group air temperatures, skipping any entry
         // whose group index equals the previous one.
         if (SumQma == 0)
         {
            if (m_Dist_Second_Froid_Collection.Count > 0)
            {
               // Seeds the previous index and the contribution with the first distribution's
               // group, so the loop's first pass, which sees that same group, adds nothing more.
               double IdGr = ((COMETH_Gestion_Regulation_Groupe_Froid)m_Dist_Second_Froid_Collection[0].Gestion_Regulation_Froid).Groupe.Index;
               m_Theta_air_aval_eq += m_Rat_Surf_Gr[((COMETH_Gestion_Regulation_Groupe_Froid)m_Dist_Second_Froid_Collection[0].Gestion_Regulation_Froid).Groupe.Index] * (((COMETH_Gestion_Regulation_Groupe_Froid)m_Dist_Second_Froid_Collection[0].Gestion_Regulation_Froid).Groupe.Temp_air);
               foreach (IMoteur_Distribution_Groupe_Froid Dist_Second_Froid in m_Dist_Second_Froid_Collection)
               {
                  if (IdGr != ((COMETH_Gestion_Regulation_Groupe_Froid)Dist_Second_Froid.Gestion_Regulation_Froid).Groupe.Index)
                     m_Theta_air_aval_eq += m_Rat_Surf_Gr[((COMETH_Gestion_Regulation_Groupe_Froid)Dist_Second_Froid.Gestion_Regulation_Froid).Groupe.Index] * (((COMETH_Gestion_Regulation_Groupe_Froid)Dist_Second_Froid.Gestion_Regulation_Froid).Groupe.Temp_air);
                  IdGr = ((COMETH_Gestion_Regulation_Groupe_Froid)Dist_Second_Froid.Gestion_Regulation_Froid).Groupe.Index;
               }
            }
         }
         else
         {
            foreach (IMoteur_Distribution_Groupe_Froid Dist_Second_Froid in m_Dist_Second_Froid_Collection)
            {
               foreach (IMoteur_Ventil_Specifique_Souffle Ventil_Specifique_Souffle in (Dist_Second_Froid.Gestion_Regulation_Froid as COMETH_Gestion_Regulation_Groupe_Froid).Groupe.Ventil_Specifique_Souffle_Collection)
               {
                  if (Ventil_Specifique_Souffle.Index == (Dist_Second_Froid as COMETH_Distribution_Groupe_Froid).IdBoucheConduit)
                     m_Theta_air_aval_eq += Ventil_Specifique_Souffle.Echange_Air.Qmaj * Ventil_Specifique_Souffle.Echange_Air.Taj;
               }
            }
            // Turns the summed flow-times-temperature products into the mean by dividing by the
            // total matching flow, which is non-zero in this branch.
            m_Theta_air_aval_eq /= SumQma;
         }
      }
      #endregion
   }
}
