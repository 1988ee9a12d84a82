/*
 * Heating version of the intergroup primary network, built around a collection of secondary
 * heating distributions. Transfert_Data fills that collection, one new output record per
 * distribution, and Init must run after it because Init inspects the first distribution. Init then
 * chooses how the equivalent downstream air temperature is computed: from air handling flows when
 * the network feeds duct outlets, otherwise from surface-weighted group air temperatures. On a
 * real network, the return temperature is the flow-weighted mix of the secondary return
 * temperatures, plus any residual flow at the departure temperature.
 */
using System;
using System.Linq;
using RE2020.Core.Engine;

// Code généré à l'aide d'EA-Studio
namespace RE2020.Core.Engine
{
   internal class COMETH_Gestion_Regulation_Intergroupe_Chaud : COMETH_Gestion_Regulation_Intergroupe, IMoteur_Gestion_Regulation_Intergroupe_Chaud
   {
      #region Field

      /// <summary>
      /// Secondary heating distributions fed by this network, filled by Transfert_Data; both the
      /// return-temperature and the air-temperature calculations loop over it.
      /// </summary>
      IMoteur_Distribution_Groupe_Chaud_Collection m_Dist_Second_Chaud_Collection;
      /// <summary>
      /// Set to 0 by Calcul_Reseau_Fictif; otherwise it changes only through its property.
      /// </summary>
      double m_Theta_Max_Ch;
      #endregion

      #region Constructor
      public COMETH_Gestion_Regulation_Intergroupe_Chaud(
          COMETH_Data_Gestion_Regulation_Intergroupe_Chaud aGes_Reg_Primaire_Chaud, COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe aData_Sortie_Gestion_Regulation_Distribution_Intergroupe)
          : base(aGes_Reg_Primaire_Chaud, aData_Sortie_Gestion_Regulation_Distribution_Intergroupe)
      {
         // Copies the same type, function and circulator fields from the heating data object.
         Copy(aGes_Reg_Primaire_Chaud);
         m_Dist_Second_Chaud_Collection = new COMETH_Distribution_Groupe_Chaud_Collection();
      }
      /// <summary>
      /// The function is fixed to the heating intergroup network, since the type-only base
      /// constructor does not set it.
      /// </summary>
      public COMETH_Gestion_Regulation_Intergroupe_Chaud(
          RT_Type_2nd aType_Reseau_Distribution, COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe aData_Sortie_Gestion_Regulation_Distribution_Intergroupe)
          : base(aType_Reseau_Distribution, aData_Sortie_Gestion_Regulation_Distribution_Intergroupe)
      {
         m_Fonction_Prim = E_Fonction_Prim.Reseau_Intergroupe_Chaud;
         m_Dist_Second_Chaud_Collection = new COMETH_Distribution_Groupe_Chaud_Collection();
      }
      #endregion

      #region Property
      public double Theta_Max_Ch
      {
         get { return m_Theta_Max_Ch; }
         set { m_Theta_Max_Ch = value; }
      }
      public IMoteur_Distribution_Groupe_Chaud_Collection Dist_Second_Chaud_Collection
      {
         get { return m_Dist_Second_Chaud_Collection; }
         set { m_Dist_Second_Chaud_Collection = value; }
      }
      #endregion

      #region Method
      /// <summary>
      /// Reads entry 0, so Transfert_Data must already have added at least one distribution. The
      /// choice made from that first entry applies to the whole network.
      /// </summary>
      public override void Init()
      {
         base.Init();

         if (m_Dist_Second_Chaud_Collection[0].IsConnectedToBoucheConduit)
            Calcul_Theta_Air_Equivalent = Calcul_Theta_Air_Equivalent_Batteries;
         else
            Calcul_Theta_Air_Equivalent = Calcul_Theta_Air_Equivalent_Emetteurs;
      }
      private void Copy(COMETH_Data_Gestion_Regulation_Intergroupe_Chaud aGes_Reg_Primaire_Chaud)
      {
         m_Type_Prim = aGes_Reg_Primaire_Chaud.Type_Prim;
         m_Fonction_Prim = aGes_Reg_Primaire_Chaud.Fonction_Prim;
         m_Gest_Circ_Prim = aGes_Reg_Primaire_Chaud.Gest_Circ_Prim;
      }
      /// <summary>
      /// For each secondary data item it creates an output record and appends it to the shared
      /// output collection. It then builds the distribution on that record, attaches its own
      /// heating regulation and appends the distribution. Records and distributions therefore grow
      /// in step, in iteration order.
      /// </summary>
      public void Transfert_Data(NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud aGes_Reg_Primaire_Chaud)
      {
         var enumerator = aGes_Reg_Primaire_Chaud.IDist_Second_Chaud_iterator;
         while (enumerator.MoveNext())
         {

            COMETH_Data_Sortie_Distribution_Groupe Data_Sortie_Distribution_Groupe = null;
            Data_Sortie_Distribution_Groupe = new COMETH_Data_Sortie_Distribution_Groupe();
            m_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe.Data_Sortie_Distribution_Collection.Add(Data_Sortie_Distribution_Groupe);

            COMETH_Distribution_Groupe_Chaud Dist_Second_Chaud = new COMETH_Distribution_Groupe_Chaud((enumerator.Current as COMETH_Data_Distribution_Groupe_Chaud), Data_Sortie_Distribution_Groupe);
            Dist_Second_Chaud.Gestion_Regulation_Chaud = new COMETH_Gestion_Regulation_Chaud((enumerator.Current as COMETH_Data_Distribution_Groupe_Chaud).Gestion_Regulation_Chaud);

            m_Dist_Second_Chaud_Collection.Add(Dist_Second_Chaud);
         }
      }

      /// <summary>
      /// Same rule as the base step: Qeff becomes the larger of the requested and residual flows,
      /// or the flows drop to 0 and the departure temperature to 20 when the network is off.
      /// </summary>
      private void Caracterisation_Horaire_En_Fonction_Mode_Gestion()
      {
         if (m_Delta_Fonc > 0)
         {
            m_Qeff = Math.Max(m_Qtot_Req, m_Qresid);
         }
         else
         {
            m_Theta_Depart = 20;          //approximation, les rendements etant nuls...
            m_Mod_pertes = 0;       //on prend une temperature fictive
            m_Qtot_Req = 0;
            m_Qeff = 0;
         }
      }
      /// <remarks>
      /// Détermination de la température de retour.
      /// Opérations effectuées :
      /// - test delta_fonc
      /// - somme des ((débit 2nd)*(t° retour 2nd)) (boucle collections Distribution secondaire)
      /// - calcul température de retour en fonction du type de réseau primaire et de sa
      /// gestion de circulateur .
      /// </remarks>
      protected override void Calcul_Temperature_Retour()
      {
         // With no operating share or no effective flow the return equals the departure, which
         // keeps a zero Qeff out of the divisor.
         if (m_Delta_Fonc <= 0 || m_Qeff == 0)
            m_Theta_Retour = m_Theta_Depart;
         else
         {
            // Energy balance: each secondary adds its flow times its return temperature. The
            // residual flow above the requested total comes back at the departure temperature, and
            // the sum is divided by Qeff.
            double Sum_Debit_Theta_Retour = 0;
            foreach (IMoteur_Distribution_Groupe_Chaud Dist_Second_Chaud in m_Dist_Second_Chaud_Collection)
            {
               Sum_Debit_Theta_Retour += Dist_Second_Chaud.Gestion_Regulation_Chaud.Qeff * Dist_Second_Chaud.Gestion_Regulation_Chaud.Theta_Retour_2nd;
            }
            // For example, two secondaries of flow 1 returning at 40 and 30, Qtot_Req 2, Qresid 3
            // and a departure of 50 give (40 + 30 + 1·50) / 3 = 40.
            m_Theta_Retour = (Sum_Debit_Theta_Retour + Math.Max(0.0, m_Qresid - m_Qtot_Req) * m_Theta_Depart) / (m_Qeff);
         }
      }
      public override void Calcul_Reseau_Hydraulique()
      {
         base.Calcul_Reseau_Hydraulique();
      }
      /// <summary>
      /// The base call must come first, because it zeroes m_Theta_air_aval_eq before the delegate
      /// adds to it.
      /// </summary>
      public override void Calcul_Reseau_Fictif()
      {
         base.Calcul_Reseau_Fictif();
         m_Theta_Max_Ch = 0;
         Calcul_Theta_Air_Equivalent();
      }
      /// <summary>
      /// Sums the Qmaj of the blowing ventilation units whose Index equals the IdBoucheConduit of
      /// each distribution. These flows weight the Taj temperatures, and a zero total falls back to
      /// surface weighting.
      /// </summary>
      private void Calcul_Theta_Air_Equivalent_Batteries()
      {
         double SumQma = 0;
         foreach (IMoteur_Distribution_Groupe_Chaud Dist_Second_Chaud in m_Dist_Second_Chaud_Collection)
         {
            foreach (IMoteur_Ventil_Specifique_Souffle Ventil_Specifique_Souffle in (Dist_Second_Chaud.Gestion_Regulation_Chaud as COMETH_Gestion_Regulation_Chaud).Groupe.Ventil_Specifique_Souffle_Collection)
            {
               if (Ventil_Specifique_Souffle.Index == (Dist_Second_Chaud as COMETH_Distribution_Groupe_Chaud).IdBoucheConduit)
                  SumQma += Ventil_Specifique_Souffle.Echange_Air.Qmaj;
            }

         }
         // No matching air flow, so a mass-flow average is impossible and the groups' air
         // temperatures are weighted by surface ratio instead. An empty collection leaves the
         // value at 0.
         if (SumQma == 0)
         {
            if (m_Dist_Second_Chaud_Collection.Count > 0)
            {
               // Seeded with the first group, which is added up front. The loop then meets that
               // same first entry and skips it, because its index is equal.
               double IdGr = ((COMETH_Gestion_Regulation_Chaud)m_Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud).Groupe.Index;
               m_Theta_air_aval_eq += m_Rat_Surf_Gr[((COMETH_Gestion_Regulation_Chaud)m_Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud).Groupe.Index] * (((COMETH_Gestion_Regulation_Chaud)m_Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud).Groupe.Temp_air);
               foreach (IMoteur_Distribution_Groupe_Chaud Dist_Second_Chaud in m_Dist_Second_Chaud_Collection)
               {
                  if (IdGr != ((COMETH_Gestion_Regulation_Chaud)Dist_Second_Chaud.Gestion_Regulation_Chaud).Groupe.Index)
                     m_Theta_air_aval_eq += m_Rat_Surf_Gr[((COMETH_Gestion_Regulation_Chaud)Dist_Second_Chaud.Gestion_Regulation_Chaud).Groupe.Index] * (((COMETH_Gestion_Regulation_Chaud)Dist_Second_Chaud.Gestion_Regulation_Chaud).Groupe.Temp_air);
                  // Only a repeat of the immediately preceding group is skipped. A group that
                  // reappears after another group is added again.
                  IdGr = ((COMETH_Gestion_Regulation_Chaud)Dist_Second_Chaud.Gestion_Regulation_Chaud).Groupe.Index;
               }
            }
         }
         else
         {
            foreach (IMoteur_Distribution_Groupe_Chaud Dist_Second_Chaud in m_Dist_Second_Chaud_Collection)
            {
               foreach (IMoteur_Ventil_Specifique_Souffle Ventil_Specifique_Souffle in (Dist_Second_Chaud.Gestion_Regulation_Chaud as COMETH_Gestion_Regulation_Chaud).Groupe.Ventil_Specifique_Souffle_Collection)
               {
                  if (Ventil_Specifique_Souffle.Index == (Dist_Second_Chaud as COMETH_Distribution_Groupe_Chaud).IdBoucheConduit)
                     m_Theta_air_aval_eq += Ventil_Specifique_Souffle.Echange_Air.Qmaj * Ventil_Specifique_Souffle.Echange_Air.Taj;
               }
            }
            // Flow-weighted mean. For example, Qmaj 2 at 30 and Qmaj 1 at 18 give (60 + 18) / 3 =
            // 26.
            m_Theta_air_aval_eq /= SumQma;
         }
      }

      /// <summary>
      /// Surface-weighted mean of downstream air temperatures. Plain group distributions add their
      /// group's air temperature, and air-handling distributions add their mixed-air temperature
      /// for every group they serve. Entries of any other type add nothing.
      /// </summary>
      private void Calcul_Theta_Air_Equivalent_Emetteurs()
      {
         int? IdGr = null;
         foreach (IMoteur_Distribution_Groupe_Chaud Dist_Second_Chaud in m_Dist_Second_Chaud_Collection)
         {
            if (Dist_Second_Chaud is COMETH_Distribution_Groupe_Chaud)
            {
               COMETH_Gestion_Regulation_Chaud Gestion_Regulation_Chaud = (COMETH_Gestion_Regulation_Chaud)Dist_Second_Chaud.Gestion_Regulation_Chaud;
               // The first group is always added. For example, groups A, A, B with ratios 0.6 and
               // 0.4 and air temperatures 20 and 25 give 0.6·20 + 0.4·25 = 22.
               if (IdGr == null)
                  m_Theta_air_aval_eq += m_Rat_Surf_Gr[Gestion_Regulation_Chaud.Groupe.Index] * (Gestion_Regulation_Chaud.Groupe.Temp_air);
               else
               {
                  if (IdGr != Gestion_Regulation_Chaud.Groupe.Index)
                     m_Theta_air_aval_eq += m_Rat_Surf_Gr[Gestion_Regulation_Chaud.Groupe.Index] * (Gestion_Regulation_Chaud.Groupe.Temp_air);
               }
               IdGr = Gestion_Regulation_Chaud.Groupe.Index;
            }
            else if (Dist_Second_Chaud is COMETH_Distribution_CTA_Chaud)
            {
               // Each group served by the air handler is weighted by its own surface ratio, but
               // all of them share the unit's single T_melange.
               foreach (COMETH_Groupe Groupe in (Dist_Second_Chaud.Gestion_Regulation_Chaud as COMETH_Gestion_Regulation_CTA_Chaud).Groupe_Collection)
               {
                  m_Theta_air_aval_eq += m_Rat_Surf_Gr[Groupe.Index] * ((Dist_Second_Chaud.Gestion_Regulation_Chaud as COMETH_Gestion_Regulation_CTA_Chaud).Ventilation_Mecanique.T_melange);
               }
            }
         }
      }
      #endregion
   }
}
