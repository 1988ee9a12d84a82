// Brought from 046_RE2020 (Core/Engine/COMETH_Gestion_Regulation_Intergroupe.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using System.Linq;
using RT2012.Extensions.Distribution_Intergroupe;
using COMETH.Data.Sortie.Dis.Data_Gestion_Regulation_Distribution_Intergroupe;

// Code généré à l'aide d'EA-Studio
namespace COMETH
{
   /// <summary>
   /// Shared hourly regulation for a primary network that feeds several groups. The effective flow
   /// is chosen from the requested and residual flows, the circulator modulation is derived from
   /// the configured law, and the return temperature is computed by the subclass.
   /// </summary>
   public abstract class COMETH_Gestion_Regulation_Intergroupe : COMETH_Objet, IMoteur_Gestion_Regulation_Intergroupe
   {
      #region Field
      /// <summary>
      /// Subclasses assign this delegate (the heating subclass does so in Init).
      /// Calcul_Reseau_Fictif in that subclass calls it, so it must be set before that call.
      /// </summary>
      protected D_Calcul_Theta_Air_Equivalent Calcul_Theta_Air_Equivalent;
      /// <summary>
      /// Chosen once at construction from m_Gest_Circ_Prim. Gest_Circ_Prim must be one of the four
      /// modes tested in the first constructor, or the field stays null when
      /// Calcul_Reseau_Hydraulique invokes it.
      /// </summary>
      private D_Calcul_Gestion_Circulateur Gestion_Regulation_Circulateur;
      protected RT_Type_2nd m_Type_Prim;
      protected E_Fonction_Prim m_Fonction_Prim;
      protected RT_Gest_Circ_2nd m_Gest_Circ_Prim;
      protected COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe m_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe;
      /// <summary>
      /// Residual flow. When the network is running, the effective flow is the larger of this value
      /// and m_Qtot_Req.
      /// </summary>
      protected double m_Qresid;
      protected double m_Qtot_Req;
      protected double m_Qeff;
      /// <summary>
      /// Nominal flow, the divisor of the ratio in both variable-speed circulator laws, so it must
      /// be nonzero for those laws.
      /// </summary>
      protected double m_Qnom;
      protected bool m_Irelance;
      protected double m_Theta_Depart;
      protected double m_Theta_Retour;
      protected double m_Mod_pertes;
      private double m_Mod_circ;
      /// <summary>
      /// Operating indicator. A value above 0 means running. The constant-speed and variable-speed
      /// laws multiply by it, so 0 forces the modulation to 0.
      /// </summary>
      protected int m_Delta_Fonc;
      protected double m_Phi_ds_req;
      private double m_Sum_Agr_Prim;
      /// <summary>
      /// Keyed by group index. The heating subclass looks up each group's index here, so every
      /// group it walks must have an entry.
      /// </summary>
      protected Dictionary<int, double> m_Rat_Surf_Gr;
      protected Dictionary<int, double> m_Rat_Surf_Dess_Gr;
      protected Dictionary<int, double> m_Rat_Bes_Gr;
      protected double m_Adess;
      protected double m_Theta_air_aval_eq;
      #endregion

      #region Constructor
      /// <summary>
      /// Copy runs before the circulator switch, because the switch reads m_Gest_Circ_Prim. The
      /// three ratio dictionaries start empty and are filled through their properties.
      /// </summary>
      protected COMETH_Gestion_Regulation_Intergroupe(COMETH_Data_Gestion_Regulation_Intergroupe aGes_Reg_Primaire_Froid, COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe aData_Sortie_Gestion_Regulation_Distribution_Intergroupe)
      {
         Copy(aGes_Reg_Primaire_Froid);
         m_Rat_Surf_Gr = new Dictionary<int, double>(0);
         m_Rat_Bes_Gr = new Dictionary<int, double>(0);
         m_Rat_Surf_Dess_Gr = new Dictionary<int, double>(0);
         if (m_Gest_Circ_Prim == RT_Gest_Circ_2nd.Pas_De_Circulateurs)
            Gestion_Regulation_Circulateur = Gestion_Circ_Pas_De_Circulateurs;
         else if (m_Gest_Circ_Prim == RT_Gest_Circ_2nd.Vitesse_Constante)
            Gestion_Regulation_Circulateur = Gestion_Circ_Vitesse_Constante;
         else if (m_Gest_Circ_Prim == RT_Gest_Circ_2nd.Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante)
            Gestion_Regulation_Circulateur = Gestion_Circ_Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante;
         else if (m_Gest_Circ_Prim == RT_Gest_Circ_2nd.Vitesse_Variable_Et_Variation_Du_Pression_Differentielle)
            Gestion_Regulation_Circulateur = Gestion_Circ_Vitesse_Variable_Et_Variation_Du_Pression_Differentielle;

         // Injecte_Data_Sortie has an empty body, so the end-of-hour subscription currently
         // changes nothing in this class.
         Cadenceur.OnEndHour += Injecte_Data_Sortie;
         m_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe = aData_Sortie_Gestion_Regulation_Distribution_Intergroupe;
      }
      /// <summary>
      /// Builds the network from its type alone. Both the fictitious and the hydraulic types get no
      /// circulator and a zero-modulation law. Any other type leaves m_Type_Prim at its default and
      /// the circulator delegate null. m_Fonction_Prim is not set here; the heating subclass sets
      /// it.
      /// </summary>
      protected COMETH_Gestion_Regulation_Intergroupe(RT_Type_2nd aType_Reseau_Distribution, COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe aData_Sortie_Gestion_Regulation_Distribution_Intergroupe)
      {
         if (aType_Reseau_Distribution == RT_Type_2nd.Reseau_Distribution_Fictif)
         {
            m_Type_Prim = RT_Type_2nd.Reseau_Distribution_Fictif;
            m_Gest_Circ_Prim = RT_Gest_Circ_2nd.Pas_De_Circulateurs;
            Gestion_Regulation_Circulateur = Gestion_Circ_Pas_De_Circulateurs;
         }
         else if (aType_Reseau_Distribution == RT_Type_2nd.Reseau_Distribution_Hydraulique)
         {
            m_Type_Prim = RT_Type_2nd.Reseau_Distribution_Hydraulique;
            m_Gest_Circ_Prim = RT_Gest_Circ_2nd.Pas_De_Circulateurs;
            Gestion_Regulation_Circulateur = Gestion_Circ_Pas_De_Circulateurs;
         }
         m_Rat_Surf_Gr = new Dictionary<int, double>(0);
         m_Rat_Bes_Gr = new Dictionary<int, double>(0);
         m_Rat_Surf_Dess_Gr = new Dictionary<int, double>(0);

         Cadenceur.OnEndHour += Injecte_Data_Sortie;
         m_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe = aData_Sortie_Gestion_Regulation_Distribution_Intergroupe;
      }
      #endregion

      #region Property
      public RT_Type_2nd Type_Prim
      {
         get { return m_Type_Prim; }
         set { m_Type_Prim = value; }
      }
      public E_Fonction_Prim Fonction_Prim
      {
         get { return m_Fonction_Prim; }
         set { m_Fonction_Prim = value; }
      }
      public RT_Gest_Circ_2nd Gest_Circ_Prim
      {
         get { return m_Gest_Circ_Prim; }
         set { m_Gest_Circ_Prim = value; }
      }
      public double Theta_Depart
      {
         get { return m_Theta_Depart; }
         set { m_Theta_Depart = value; }
      }
      public double Theta_Retour
      {
         get { return m_Theta_Retour; }
      }
      public double Mod_pertes
      {
         get { return m_Mod_pertes; }
         set { m_Mod_pertes = value; }
      }
      public double Mod_circ
      {
         get { return m_Mod_circ; }
      }
      public int Delta_Fonc
      {
         get { return m_Delta_Fonc; }
         set { m_Delta_Fonc = value; }
      }
      public Dictionary<int, double> Rat_Bes_Gr
      {
         get { return m_Rat_Bes_Gr; }
         set { m_Rat_Bes_Gr = value; }
      }
      public double Phi_ds_req
      {
         get { return m_Phi_ds_req; }
         set { m_Phi_ds_req = value; }
      }
      public double Sum_Agr_Prim
      {
         get { return m_Sum_Agr_Prim; }
         set { m_Sum_Agr_Prim = value; }
      }
      public double Adess
      {
         get { return m_Adess; }
         set { m_Adess = value; }
      }
      public Dictionary<int, double> Rat_Surf_Gr
      {
         get { return m_Rat_Surf_Gr; }
         set { m_Rat_Surf_Gr = value; }
      }
      public Dictionary<int, double> Rat_Surf_Dess_Gr
      {
         get { return m_Rat_Surf_Dess_Gr; }
         set { m_Rat_Surf_Dess_Gr = value; }
      }
      public double Theta_air_aval_eq
      {
         get { return m_Theta_air_aval_eq; }
      }
      public double Qresid
      {
         get { return m_Qresid; }
         set { m_Qresid = value; }
      }
      public double Qtot_Req
      {
         get { return m_Qtot_Req; }
         set { m_Qtot_Req = value; }
      }
      public double qv_eff
      {
         get { return m_Qeff; }
      }
      public double Qnom
      {
         get { return m_Qnom; }
         set { m_Qnom = value; }
      }
      public COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe Data_Sortie_Gestion_Regulation_Distribution_Intergroupe
      {
         get { return m_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe; }
         set { m_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe = value; }
      }
      #endregion

      #region Method
      /// <summary>
      /// Empty hook. Subclass overrides call base.Init() and then bind their own delegates.
      /// </summary>
      public virtual void Init()
      {
      }
      private void Copy(COMETH_Data_Gestion_Regulation_Intergroupe aGes_Reg_Primaire)
      {
         m_Type_Prim = aGes_Reg_Primaire.Type_Prim;
         m_Fonction_Prim = aGes_Reg_Primaire.Fonction_Prim;
         m_Gest_Circ_Prim = aGes_Reg_Primaire.Gest_Circ_Prim;
      }
      /// <remarks>
      /// Détermination des grandeurs émetteurs en fonction de la fonction du réseau primaire
      /// de type Génération.
      /// Internal use.
      /// </remarks>
      private void Caracterisation_Horaire_En_Fonction_Mode_Gestion()
      {
         // Running example: Qtot_Req 2 and Qresid 3 give Qeff 3. When the network is not running,
         // departure is fixed at 20 and losses, requested flow and effective flow are zeroed. The
         // heating subclass's return temperature then falls back to this departure value.
         if (m_Delta_Fonc > 0)
         {
            m_Qeff = Math.Max(m_Qtot_Req, m_Qresid);
         }
         else
         {
            m_Theta_Depart = 20;		//approximation, les rendements etant nuls...
            m_Mod_pertes = 0;		//on prend une temperature fictive
            m_Qtot_Req = 0;
            m_Qeff = 0;
         }
      }
      /// <remarks>
      /// Regulation de la gestion du circulateur.
      /// Internal use.
      /// </remarks>
      private delegate void D_Calcul_Gestion_Circulateur();
      private void Gestion_Circ_Pas_De_Circulateurs()
      {
         m_Mod_circ = 0;
      }
      private void Gestion_Circ_Vitesse_Constante()
      {
         // Constant speed follows the indicator directly: 1 while running, 0 when stopped.
         m_Mod_circ = m_Delta_Fonc;
      }
      private void Gestion_Circ_Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante()
      {
         // Example: Qeff/Qnom = 0.125 gives 0.125^(2/3) = 0.25. Ratios above 1 are capped at 1. If
         // Qeff and Qnom are both 0, the ratio is NaN, and Math.Min keeps NaN even when the
         // indicator is 0.
         m_Mod_circ = m_Delta_Fonc * Math.Pow((m_Qeff / m_Qnom), (2.0 / 3.0));
         m_Mod_circ = Math.Min(m_Mod_circ, 1);
      }
      private void Gestion_Circ_Vitesse_Variable_Et_Variation_Du_Pression_Differentielle()
      {
         // Example: a ratio of 0.5 gives 0.5*0.5 + 0.5*0.25 = 0.375, and 0.375^(2/3) is about
         // 0.52. A ratio of 1 gives exactly 1, and larger ratios are capped at 1.
         m_Mod_circ = m_Delta_Fonc * Math.Pow(0.5 * (m_Qeff / m_Qnom) + 0.5 * Math.Pow(m_Qeff / m_Qnom, 2), 2.0 / 3.0);
         m_Mod_circ = Math.Min(m_Mod_circ, 1);
      }
      public virtual void Calcul_Reseau_Hydraulique()
      {
         // The order matters. This step fixes Qeff and the stopped-state values, the circulator
         // law then reads Qeff and the indicator, and the return temperature uses both Qeff and
         // the departure temperature.
         Caracterisation_Horaire_En_Fonction_Mode_Gestion();
         Gestion_Regulation_Circulateur();
         Calcul_Temperature_Retour();
      }
      /// <remarks>
      /// Calcul de la temperature de retour d'un reseau primaire en utilisant
      /// le bilan energetique.
      /// Internal use.
      /// </remarks>
      protected abstract void Calcul_Temperature_Retour();

      /// <remarks>
      /// Calcul pour réseaux fictifs de circulation.
      /// Internal use.
      /// </remarks>
      public virtual void Calcul_Reseau_Fictif()
      {
         // For a fictitious network, all hourly outputs are zeroed, including the equivalent
         // downstream air temperature, which subclasses then accumulate into. The flows Qeff and
         // Qtot_Req are left untouched.
         m_Theta_Depart = 0;
         m_Theta_Retour = 0;
         m_Mod_pertes = 0;
         m_Mod_circ = 0;
         m_Delta_Fonc = 0;
         m_Theta_air_aval_eq = 0;
      }
      /// <summary>
      /// Handler for the end-of-hour event subscribed in both constructors. Its body is empty.
      /// </summary>
      private void Injecte_Data_Sortie(System.Object sender, EventArgs e)
      {
      }
      protected delegate void D_Calcul_Theta_Air_Equivalent();
      #endregion
   }
}
