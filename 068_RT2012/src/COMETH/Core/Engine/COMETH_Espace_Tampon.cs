// Brought from 046_RE2020 (Core/Engine/COMETH_Espace_Tampon.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using RT2012.Extensions.EspaceTampon;
using RT2012.Extensions.Groupe;
using COMETH.Moteur.Bat.Baie;

namespace COMETH
{
    /// <summary>
    /// Classe de base pour la modélisation des espaces tampons (solarisés oou non), selon la méthode COMETH
    /// </summary>
    public class COMETH_Espace_Tampon : COMETH_Objet, IMoteur_Espace_Tampon
    {
        #region Attributs 

        /// <summary>
        /// Collection des éléments constitutifs de l'enveloppe en contact avec l'espace tampon
        /// (:= {Parois_Opaques} U {Baies} U {Liaisons_Lineaires} )
        /// </summary>
        protected IList<IMoteur_Element_Enveloppe_Connecte_EspaceTampon> m_Elements_Enveloppe_Connectes_Collection;
        /// <summary>
        /// Collection des groupes CVECS connectés à l'espace tampon considéré
        /// </summary>
        protected IList<IMoteur_Groupe> m_Groupe_Collection;
        /// <summary>
        /// Collection des éléments connectés aux systèmes (source amont, consommatoin basse temp ...) 
        /// connectées à l'espace tampon considéré
        /// </summary>
        private IList<IMoteur_Element_Systeme_Connecte_Espace_Tampon> m_Elements_Systeme_Connectes_Collection;
        /// <summary>
        /// Objet Sortie de l'Espace Tampon servant au stockade des résultats avant la calcul des besoins
        /// </summary>
        private COMETH_Data_Sortie_Espace_Tampon m_Data_Sortie_Espace_Tampon;
        /// <summary>
        /// Déperditions thermiques des parois opaques et linéiques
        /// </summary>
        protected double m_H_th_int_eq;
        /// <summary>
        /// Température d'air équivalente
        /// </summary>
        protected double m_Theta_int_eq;
        /// <summary>
        /// Débit calorifique minimal que la source amont peut fournir (<0 pour la puissance de rejet)
        /// </summary>
        protected double m_Phi_Rejet;
        /// <summary>
        /// Somme des coefficients de déperditions thermiques des éléments en contact avec l'espace tampon (W/K)
        /// Utilisé pour le calcul de la température d'air équivalent
        /// </summary>
        protected double m_Somme_H_Theta_int_eq;
        /// <summary>
        /// Déperditions thermiques de l'espace tampon vers l'extérieur
        /// </summary>
        protected double m_H_th_ext;
        /// <summary>
        /// Fluxs solaires apportés à l'espace tampon
        /// </summary>
        protected double m_Fs_et;
        /// <summary>
        /// Debits d'air entrants dans l'espace tampon (en release : Qv_et Temp in COMETH)
        /// </summary>
        protected double m_Qv_et_ent;
        /// <summary>
        /// Coefficient thermique b_therm
        /// </summary>
        protected double m_b_therm;
        /// <summary>
        /// Coefficient solaire b_solaire
        /// </summary>
        protected double m_b_solaire;
        /// <summary>
        /// Côefficient d'éclairement urbain
        /// </summary>
        protected double m_b_ecl;
 
        /// <summary>
        /// Space temperature. It is never reset by Clear_H_th_int_Theta_air_eq, so it carries from
        /// one hour to the next. The solarised space starts each hour's calculation from the
        /// previous value.
        /// </summary>
        protected double m_Theta;
        #endregion

        #region Properties
        /// <summary>
        /// Déperditions thermiques des parois opaques et linéiques
        /// </summary>
        public double H_th_int_eq
        {
            get { return m_H_th_int_eq; }
            set { m_H_th_int_eq = value; }
      }
      /// <summary>
      /// Débit calorifique minimal que la source amont peut fournir (<0 pour la puissance de rejet)
      /// </summary>
      public double Phi_Rejet
      {
        get { return m_Phi_Rejet; }
        set { m_Phi_Rejet = value; }
      }
      /// <summary>
      /// Température d'air équivalente
      /// </summary>
      public double Theta_air_eq
      {
        // Theta_air_eq exposes m_Theta_int_eq. It is recomputed and overwritten on every Run, so a
        // value set here lasts only until the next Run.
        get { return m_Theta_int_eq; }
        set { m_Theta_int_eq = value; }
      }
      /// <summary>
      /// Déperditions thermiques de l'espace tampon vers l'extérieur
      /// </summary>
      public double H_th_ext
      {
        get { return m_H_th_ext; }
      }
      /// <summary>
      /// Fluxs solaires apportés à l'espace tampon
      /// </summary>
      public double Fs_et
      {
        get { return m_Fs_et; }
      }
      /// <summary>
      /// Debits d'air entrants dans l'espace tampon (en release : Qv_et Temp in COMETH)
      /// </summary>
      public double Qv_et_ent
      {
        get { return m_Qv_et_ent; }
      }
      /// <summary>
      /// Coefficient thermique b_therm
      /// </summary>
      public double b_therm
      {
        get { return m_b_therm; }
      }
      /// <summary>
      /// Coefficient solaire b_solaire
      /// </summary>
      public double b_solaire
      {
        get { return m_b_solaire; }
      }
      /// <summary>
      /// Côefficient d'éclairement urbain
      /// </summary>
      public double b_ecl
      {
            get { return m_b_ecl; }
      }
      /// <summary>
      /// Température De l'Espace Tampon modélisé
      /// </summary>
      public double Theta
      {
            get { return m_Theta; }
      }
      #endregion
      
        #region Properties

      /// <summary>
      /// Collection des éléments de l'enveloppe connectés (:= {Parois_Opaques} U {Baies} U {Liaisons_Lineaires} )
      /// de l'espace tampon considéré
      /// </summary>
      public IList<IMoteur_Element_Enveloppe_Connecte_EspaceTampon> Elements_Enveloppe_Connectes_Collection
      {
            get { return m_Elements_Enveloppe_Connectes_Collection; }
            set { m_Elements_Enveloppe_Connectes_Collection = value; }
      }

      /// <summary>
      /// Collection des groupes CVECS connectés à l'espace tampon
      /// </summary>
      public IList<IMoteur_Groupe> Groupe_Collection
      {
            get { return m_Groupe_Collection; }
            set { m_Groupe_Collection = value; }
      }

      /// <summary>
      /// Collection des éléments connectés aux systèmes (source amont, consommatoin basse temp ...) 
      /// connectées à l'espace tampon considéré
      /// </summary>
      public IList<IMoteur_Element_Systeme_Connecte_Espace_Tampon> Elements_Systeme_Connectes_Collection
      {
            get { return m_Elements_Systeme_Connectes_Collection; }
            set { m_Elements_Systeme_Connectes_Collection = value; }
      }

        #endregion
        /// <summary>
        /// Constructeur de la classe COMETH_Espace_Tampon
        /// </summary>
        public COMETH_Espace_Tampon(COMETH_Data_Sortie_Espace_Tampon aData_Sortie_Espace_Tampon)
            : base()
        {
            // The collections start empty, so the loops in Run do nothing until elements are added
            // here or a setter replaces the list.
            m_Elements_Enveloppe_Connectes_Collection = new List<IMoteur_Element_Enveloppe_Connecte_EspaceTampon>();
            m_Groupe_Collection = new List<IMoteur_Groupe>();
            m_Elements_Systeme_Connectes_Collection = new List<IMoteur_Element_Systeme_Connecte_Espace_Tampon>();
            // Each instance records its results at the end of every hour. Run must therefore
            // finish within the hour, or the previous hour's values are written again.
            Cadenceur.OnEndHour += new EventHandler(Injecte_Data_Sortie);
            m_Data_Sortie_Espace_Tampon = aData_Sortie_Espace_Tampon;
        }

        /// <summary>
        /// Permet d'addition la somme des produits de la déperdition de chaque paroi connectée à l'espace tampon
        /// et de la température à l'autre côté
        /// </summary>
        protected void Calcul_H_th_int_Theta_air_eq()
        {
            double SommeHTheta = 0;
            // Stays 0 when no CVECS group is connected. With several groups, the loop below keeps
            // only the last group's air temperature.
            double CVECS_Tpente = 0;
            m_Somme_H_Theta_int_eq = 0.0;
            m_H_th_int_eq = 0.0;
            m_Theta_int_eq = 0.0;
            // Récupère la temp du groupe cvecs - on ne peut avoir qu'un seul groupe cvecs sur l'espace tampon 
            foreach (COMETH_Groupe cetGroupe in m_Groupe_Collection)
                CVECS_Tpente = cetGroupe.Croisement_Emetteur_Rc.Rc.Temp_air;
            //Ajoute les coef thermiques des parois
            foreach (IMoteur_Element_Enveloppe_Connecte_EspaceTampon element in m_Elements_Enveloppe_Connectes_Collection)
            {
                // The three type checks are independent, so an element matching more than one of
                // them adds its coefficient once per match.
                if (element is IMoteur_Paroi_Opaque)
                        m_H_th_int_eq += (element as IMoteur_Paroi_Opaque).H_THk_ET;
                if (element is COMETH_Lineaire)
                        m_H_th_int_eq += (element as COMETH_Lineaire).Calcul_H_THl_ET();
                // uniquement les baies trx sud ET : W/L=90% , classiques : W/L=100%
                if (element is COMETH_Baie)
                        m_H_th_int_eq += (element as COMETH_Baie).Hges_SansET_b;
            }
            // All connected elements face the same group temperature, so the total weight equals
            // m_H_th_int_eq. Example: 12 W/K at 20 °C gives 240 / 12 = 20 °C.
            m_Somme_H_Theta_int_eq += m_H_th_int_eq;
            SommeHTheta += m_H_th_int_eq * CVECS_Tpente;

            // With no connected wall, bay or junction, both sums are 0. The double division then
            // gives NaN rather than throwing.
            m_Theta_int_eq = SommeHTheta / m_Somme_H_Theta_int_eq;
        }

        /// <summary>
        /// remet à zéro les variables de calcul de la température de l espce dans la cadence de calcul courrante
        /// </summary>
        protected void Clear_H_th_int_Theta_air_eq()
        {
            // Only the per-hour sums are cleared. m_Theta is kept because the next hour's
            // temperature depends on it.
            m_H_th_int_eq = 0.0;
            m_Somme_H_Theta_int_eq = 0.0;
            m_Theta_int_eq = 0.0;
        }

          /// <summary>
        /// Permet de relever la puissance de la source amont a fournir à l'espace tampon 
        /// </summary>
        protected void Calcul_Phi_Rejet()
         {
             // Reset on each call, so the total only covers the generators' current values. A
             // negative value stands for rejected power.
             m_Phi_Rejet = 0.0;
             //Somme les puissances de rejet des générateurs connectés
             foreach (IMoteur_Element_Systeme_Connecte_Espace_Tampon element in m_Elements_Systeme_Connectes_Collection)
            {
                // Only upstream sources contribute, each with the sum over all its thermodynamic
                // generators. Other connected system elements are skipped.
                if (element is IMoteur_Source_Amont)
                    foreach (IMoteur_Generateur_Thermodynamique generateurAmont in (element as IMoteur_Source_Amont).Generateurs_Thermodynamiques_connectes)
                    {
                        m_Phi_Rejet += generateurAmont.Phi_Rejet;
                    }
            }
        }
      
        /// <summary>
        /// Permet de calculer le coef b de l'espace tampon 
        /// </summary>
        protected virtual void Calcul_b() { }

        /// <summary>
        /// Permet de calculer température de l'espace tampon 
        /// </summary>
        protected virtual double Calcul_Theta() { return 0.0; }

        /// <summary>
        /// Permet de transmettre la température de l'espace tampon calculée au gérérateur thermodyanmique connecté 
        /// </summary>
        protected void Transmet_Theta_To_Source_Amont()
        {
            // Pushes the current m_Theta to every connected upstream source. It has to run after
            // Calcul_Theta, or the sources receive the previous hour's temperature.
            foreach (IMoteur_Element_Systeme_Connecte_Espace_Tampon element in m_Elements_Systeme_Connectes_Collection)
                {
                    if (element is IMoteur_Source_Amont)
                    {
                        (element as IMoteur_Source_Amont).Theta_ET = m_Theta;
                    }
                }
        }
        #region IMoteur_Espace_Tampon Members
        /// <summary>
        /// Initialisation de l'espace tampon généric (espace tampon non soalrisé + solarisé)
        /// </summary>
        public virtual void Init() { }

        /// <summary>
        /// lancement de l'espaace tampon généric (espace tampon non soalrisé + solarisé
        /// </summary>
        public virtual void Run() { }

        /// <summary>
        /// Injection (sur Cadence horaire) des résultats de l'espace tampon
        /// dans l'objet Sortie
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void Injecte_Data_Sortie(object sender, EventArgs e)
        {
            // The current simulation step is the slot index, so each hour writes only its own
            // slot.
            int compteur = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Espace_Tampon.O_b_ecl[compteur] = m_b_ecl;
            m_Data_Sortie_Espace_Tampon.O_b_solaire[compteur] = m_b_solaire;
            m_Data_Sortie_Espace_Tampon.O_b_therm[compteur] = m_b_therm;
            m_Data_Sortie_Espace_Tampon.O_Theta[compteur] = m_Theta;
            m_Data_Sortie_Espace_Tampon.O_H_th_int_eq[compteur] = m_H_th_int_eq;
            // H_th_ext, Qv_et_ent and Fs_et are only computed by the solarised space. A
            // non-solarised space therefore records them as 0.
            m_Data_Sortie_Espace_Tampon.O_H_th_ext[compteur] = m_H_th_ext;
            m_Data_Sortie_Espace_Tampon.O_Qv_et_ent[compteur] = m_Qv_et_ent;
            m_Data_Sortie_Espace_Tampon.O_Fs_et[compteur] = m_Fs_et;
        }
        #endregion
    }

    #region Collection
    /// <summary>
    /// Classe Collection des espaces tampons
    /// </summary>
    public class COMETH_Espace_Tampon_Collection : COMETH_Collection_Base<IMoteur_Espace_Tampon>
    {}
    #endregion
}
