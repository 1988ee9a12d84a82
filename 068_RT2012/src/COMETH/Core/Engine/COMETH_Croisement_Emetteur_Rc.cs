// Brought from 046_RE2020 (Core/Engine/COMETH_Croisement_Emetteur_Rc.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using COMETH.Moteur.Emi.Emetteur;

namespace COMETH
{
    public class COMETH_Croisement_Emetteur_Rc : COMETH_Objet
    {
        #region Constructeur
        /// <summary>
        /// Starts with an empty Rc model and empty heating and cooling emitter collections, so the
        /// collections are non-null before Load_COMETH_Data replaces them. Heating is allowed in
        /// modes B, C, D and D_CE1. Cooling starts disallowed in every supported mode. Any other
        /// mode throws NotSupportedException. Both flags keep public setters, so callers can change
        /// them later.
        /// </summary>
        public COMETH_Croisement_Emetteur_Rc()
        {
            m_Rc = new COMETH_Rc();            
            m_Emetteur_Chaud_Collection = new COMETH_Emetteur_Chaud_Collection();
            m_Emetteur_Froid_Collection = new COMETH_Emetteur_Froid_Collection();
            switch (Climat.Mode.Valeur)
            {
                case E_Mode_de_calcul.CalculB:
                case E_Mode_de_calcul.CalculC:
                case E_Mode_de_calcul.CalculD:
                case E_Mode_de_calcul.CalculD_CE1:
                    m_Aut_Ch_Eff = true;
                    m_Aut_Fr_Eff = false;
                    break;
                case E_Mode_de_calcul.CalculE_CE1:
                case E_Mode_de_calcul.CalculE_Hiver:
                case E_Mode_de_calcul.CalculE_Ete:
                    m_Aut_Ch_Eff = false;
                    m_Aut_Fr_Eff = false;
                    break;
                default:
                    throw new NotSupportedException("Mode de calcul non supporté");
            }
        }
        #endregion
        #region Propriétés

        /// <summary>
        /// Used only by the C-variant heating setpoint, where it acts as a floor combined with the
        /// schedule through Math.Max.
        /// </summary>
        private double m_Theta_iich_relance;
        public double Theta_iich_relance
        {
            get
            {
                return m_Theta_iich_relance;
            }
            set
            {
                m_Theta_iich_relance= value;
            }
        }

        /// <summary>
        /// Used only by the C-variant cooling setpoint, where Math.Min takes the lower of it and
        /// the scheduled value.
        /// </summary>
        private double m_Theta_iifr_relance;
        public double Theta_iifr_relance
        {
            get
            {
                return m_Theta_iifr_relance;
            }
            set
            {
                m_Theta_iifr_relance = value;
            }
        }
        /// <summary>
        /// Thermal model of the zone. Columns 2 and 3 of row 0 of Mat_Rc are the inputs later
        /// passed to direct cooling as Theta_i_moy and Theta_rm_moy.
        /// </summary>
        private COMETH_Rc m_Rc;
        public COMETH_Rc Rc 
        {
            get { return m_Rc; }
            set{m_Rc=value;}
        }

        /// <summary>
        /// Gates two things: whether a cooling need can be detected, and whether a negative
        /// crossing flux is applied.
        /// </summary>
        private bool m_Aut_Fr_Eff;
        public bool Aut_Fr_Eff 
        {
            get { return m_Aut_Fr_Eff; }
            set { m_Aut_Fr_Eff = value; }
        }
        /// <summary>
        /// Gates two things: whether a heating need can be detected, and whether a positive
        /// crossing flux is applied.
        /// </summary>
        private bool m_Aut_Ch_Eff;
        public bool Aut_Ch_Eff 
        {
            get { return m_Aut_Ch_Eff; }
            set { m_Aut_Ch_Eff = value; }            
        }
        /// <summary>
        /// Determine_Type_Besoin copies these three from whichever collection shows a need.
        /// Calcul_Droite_Groupe then reads them.
        /// </summary>
        private double m_Pem_conv;
        private double m_Psd;
        private double m_Temp_Cons;
        /// <summary>
        /// Exposes m_Phi_util, the flux actually applied in the step. Croisement_Emetteur_Rc resets
        /// it to 0 at the start of each call.
        /// </summary>
        public double Psys 
        { 
            get{return m_Phi_util;}
            set{m_Phi_util=value;}
        }

        private double m_Phi_util;
        /// <summary>
        /// Raw flux from the setpoint line. The chaud and froid copies are written only when the
        /// sign matches, so each keeps its last matching value across steps.
        /// </summary>
        private double m_Phi_crois;
        private double m_Phi_crois_chaud;
        public double Phi_crois_chaud
        {
            get { return m_Phi_crois_chaud; }
        }
        private double m_Phi_crois_froid;
        public double Phi_crois_froid
        {
            get { return m_Phi_crois_froid; }
        }
        /// <summary>
        /// Setpoints and operative temperatures stored by Determine_Type_Besoin.
        /// Croisement_Emetteur_Rc reads them again to decide which collection receives the request.
        /// </summary>
        private double m_Temp_Cons_Fr;
        private double m_Temp_Cons_Ch;
        private double m_Temp_Sd_Fr;
        private double m_Temp_Sd_Ch;

        private COMETH_Emetteur_Chaud_Collection m_Emetteur_Chaud_Collection;
        private COMETH_Emetteur_Froid_Collection m_Emetteur_Froid_Collection;

        /// <summary>
        /// Scheduled setpoints indexed by Cadenceur.T_Simul.Valeur, so each array needs an entry
        /// for every simulated step.
        /// </summary>
        private double[] m_Temp_Cons_Gr_Fr;
        private double[] m_Temp_Cons_Gr_Ch;

        /// <summary>
        /// Load_COMETH_Data sets m_Pref to 10 times m_Agr. For example, an Agr of 50 gives a Pref
        /// of 500.
        /// </summary>
        public double m_Agr;
        public double m_Pref;

        /// <summary>
        /// These initial values last only until the first Determine_Type_Besoin call, which sets
        /// all three to false before testing.
        /// </summary>
        bool m_Is_En_Besoin = true;
        bool m_Is_En_Besoin_Froid = false;
        public bool Is_En_Besoin_Froid
        {
            get { return m_Is_En_Besoin_Froid; }
        }
        bool m_Is_En_Besoin_Chaud = true;
        public bool Is_En_Besoin_Chaud
        {
            get { return m_Is_En_Besoin_Chaud; }
        }
        /// <summary>
        /// When false, the crossing flux is clamped to zero or above. It is also passed to the
        /// direct-cooling activation test.
        /// </summary>
        private bool m_Is_Climatise = true;
        /// <summary>
        /// Optional direct-cooling engine taken from the group. It is used only in steps with no
        /// heating or cooling need.
        /// </summary>
        private IMoteur_Emission_Rafraichissement_Direct m_EmRafDirect;

        private double m_Phi_th_eq_max;
        public bool Is_En_Besoin
        {
            get { return m_Is_En_Besoin; }
            set { m_Is_En_Besoin = value; }
        }
        /// <summary>
        /// Passed to the direct-cooling engine as 0 or 1, and to its Est_Active check.
        /// </summary>
        private bool m_Irelance;
        public bool Irelance
        {
            get { return m_Irelance; }
            set { m_Irelance = value; }
        }
        /// <summary>
        /// Truncated toward zero when handed to the direct-cooling engine as I_occ.
        /// </summary>
        private double m_Ind_occ;
        public double Ind_occ
        {
            get { return m_Ind_occ; }
            set { m_Ind_occ = value; }
        }
        /// <summary>
        /// Forwarded to direct cooling as its W_int_fin input.
        /// </summary>
        private double m_Wi_fin_prev;
        public double Wi_fin_prev
        {
            get { return m_Wi_fin_prev; }
            set { m_Wi_fin_prev = value; }
        }
        #endregion
        #region Méthodes

        /// <summary>
        /// Load_COMETH_Data binds both delegates to the B or C setpoint formulas. They stay null
        /// until then, so that method must run before Determine_Type_Besoin.
        /// </summary>
        private delegate double D_Calcul_Temp_consigne();

        private D_Calcul_Temp_consigne Calcul_Temp_Cons_Chaud;
        private D_Calcul_Temp_consigne Calcul_Temp_Cons_Froid;

        /// <summary>
        /// Must run before Determine_Type_Besoin and the line calculations, because they read the
        /// Mat_Rc values it produces.
        /// </summary>
        public void Calcul_Matrice_Thermique()
        {
            m_Rc.Calcul_Matrice_Thermique();
        }
        
        /// <summary>
        /// Clears all need flags, then tests cooling and heating in turn against the operative
        /// temperature, Psd*Mat_Rc[0][2] + (1-Psd)*Mat_Rc[0][3]. Both setpoint delegates run
        /// whenever the collections are non-null, even if the authorisation flags are off. Heating
        /// is tested second, so if both needs held, heating's Psd, Pem_conv and setpoint would be
        /// kept.
        /// </summary>
        public bool Determine_Type_Besoin()
        {
            m_Is_En_Besoin = false;
            m_Is_En_Besoin_Froid = false;
            m_Is_En_Besoin_Chaud = false;            
            
            if (m_Emetteur_Froid_Collection != null)
            {
                m_Temp_Cons_Fr = Calcul_Temp_Cons_Froid();
                // Example: Psd 0.5 with values 24 and 26 gives 25. With a cooling setpoint of 24
                // and cooling allowed, that is a cooling need.
                m_Temp_Sd_Fr = m_Emetteur_Froid_Collection.Psd * m_Rc.Mat_Rc[0][2] + (1 - m_Emetteur_Froid_Collection.Psd) * m_Rc.Mat_Rc[0][3];
                if (m_Temp_Sd_Fr > m_Temp_Cons_Fr && Aut_Fr_Eff)
                {
                    m_Psd = m_Emetteur_Froid_Collection.Psd;
                    m_Pem_conv = m_Emetteur_Froid_Collection.Pem_conv;
                    m_Temp_Cons = m_Temp_Cons_Fr;
                    m_Is_En_Besoin = true;
                    m_Is_En_Besoin_Froid = true;                
                }                
            }
            if (m_Emetteur_Chaud_Collection != null)
            {
                m_Temp_Cons_Ch = Calcul_Temp_Cons_Chaud();
                m_Temp_Sd_Ch = m_Emetteur_Chaud_Collection.Psd * m_Rc.Mat_Rc[0][2] + (1 - m_Emetteur_Chaud_Collection.Psd) * m_Rc.Mat_Rc[0][3];
                // A need exists only when the operative temperature is strictly below the heating
                // setpoint. Equality means no heating need.
                if (m_Temp_Sd_Ch < m_Temp_Cons_Ch && Aut_Ch_Eff)
                {
                    m_Psd = m_Emetteur_Chaud_Collection.Psd;
                    m_Pem_conv = m_Emetteur_Chaud_Collection.Pem_conv;
                    m_Temp_Cons = m_Temp_Cons_Ch;
                    m_Is_En_Besoin = true;
                    m_Is_En_Besoin_Chaud = true;                    
                }
            }
            return m_Is_En_Besoin;
        }
        /// <summary>
        /// Example: a schedule of 26, a relance value of 28 and deltas of 0.5 each give min(26,28)
        /// + 1 = 27.
        /// </summary>
        private double Calcul_Temp_Cons_Fr_C()
        {
            return Math.Min(m_Temp_Cons_Gr_Fr[Cadenceur.T_Simul.Valeur], m_Theta_iifr_relance) + m_Emetteur_Froid_Collection.Delta_Temp_vs + m_Emetteur_Froid_Collection.Delta_Temp_vt;
        }
        /// <summary>
        /// Bound for modes C, E_Hiver and D_CE1.
        /// </summary>
        private double Calcul_Temp_Cons_Ch_C()
        {
            // Negative deltas cannot pull the setpoint below base = max(schedule, relance). With
            // base 19, deltas of -1 give 19 and deltas of +0.5 give 19.5.
            // RE2020-only part left out: the emitters' presence-detection delta (Delta_presence_eq_ch), absent from 068's heating emitters.
            return Math.Max(Math.Max(m_Temp_Cons_Gr_Ch[Cadenceur.T_Simul.Valeur], m_Theta_iich_relance), Math.Max(m_Temp_Cons_Gr_Ch[Cadenceur.T_Simul.Valeur], m_Theta_iich_relance) + m_Emetteur_Chaud_Collection.Delta_Temp_vs + m_Emetteur_Chaud_Collection.Delta_Temp_vt);
        }
        /// <summary>
        /// Bound for modes B, E_CE1, E_Ete and D. It uses the schedule plus both emitter deltas,
        /// with no relance term.
        /// </summary>
        private double Calcul_Temp_Cons_Fr_B()
        {
            return m_Temp_Cons_Gr_Fr[Cadenceur.T_Simul.Valeur] + m_Emetteur_Froid_Collection.Delta_Temp_vs + m_Emetteur_Froid_Collection.Delta_Temp_vt;

        }
        /// <summary>
        /// Unlike the C variant there is no floor, so a schedule of 19 with deltas of -1 and 0
        /// gives 18.
        /// </summary>
        private double Calcul_Temp_Cons_Ch_B()
        {
            return m_Temp_Cons_Gr_Ch[Cadenceur.T_Simul.Valeur] + m_Emetteur_Chaud_Collection.Delta_Temp_vs + m_Emetteur_Chaud_Collection.Delta_Temp_vt;
        }

        /// <summary>
        /// Builds a straight line from setpoint to flux: Phi = Pref*(Temp_Cons - LCg)/(BV - LCg).
        /// Flux is zero when the setpoint equals LCg and equals Pref when it equals BV. Example:
        /// Pref 1000, LCg 18, BV 20 and setpoint 19 give 500. BV must differ from LCg, or the
        /// double division yields infinity or NaN.
        /// </summary>
        public void Calcul_Droite_Groupe()
        {
            double PCAg = 0;
            double PCAg_w = 0;
            double LCg = 0;
            double BV = 0;
            double Phi_th_an_b = 0;
            
            // Rows 2 and 4 are weighted by the convective share for column 2. The next line does
            // the same for column 3.
            PCAg = m_Pem_conv * m_Rc.Mat_Rc[2][2] + (1 - m_Pem_conv) * m_Rc.Mat_Rc[4][2];
            PCAg_w = m_Pem_conv * m_Rc.Mat_Rc[2][3] + (1 - m_Pem_conv) * m_Rc.Mat_Rc[4][3];
            LCg = m_Psd * m_Rc.Mat_Rc[0][2] + (1 - m_Psd) * m_Rc.Mat_Rc[0][3];
            // Both blends are then combined with the Psd weighting used for LCg, so both ends of
            // the line use the same weighting.
            BV = m_Psd * PCAg + (1 - m_Psd) * PCAg_w;
            Phi_th_an_b = -m_Pref * LCg / (BV - LCg);
            BV = m_Pref / (BV - LCg);
            m_Phi_crois = BV * m_Temp_Cons + Phi_th_an_b;
        }
        public void Calcul_Droite_Groupe_PSD()
        {
            // Utilisé quand le système est limité en puissance ie ici CTA
            // Delta température de base + résidus dus à l'échange entre les noeuds Tr et Ti
            double PCiPSD = 0;
            double PCrmPSD = 0;            
            double LJm = 0;
            double BV = 0;
            double Phi_th_an_b = 0;
            
            // Same line form as Calcul_Droite_Groupe. Here the baseline is the model's mean air
            // and mean rm temperatures, and the row 2 and row 4 differences from row 0 are added
            // on top.
            PCiPSD = m_Rc.Temp_air_moy + m_Pem_conv * (m_Rc.Mat_Rc[2][2]-m_Rc.Mat_Rc[0][2]) + (1 - m_Pem_conv) * (m_Rc.Mat_Rc[4][2]-m_Rc.Mat_Rc[0][2]);
            PCrmPSD = m_Rc.Temp_rm_moy + m_Pem_conv * (m_Rc.Mat_Rc[2][3]-m_Rc.Mat_Rc[0][3]) + (1 - m_Pem_conv) * (m_Rc.Mat_Rc[4][3]-m_Rc.Mat_Rc[0][3]);
            LJm = m_Psd * m_Rc.Temp_air_moy + (1 - m_Psd) * m_Rc.Temp_rm_moy;
            BV = m_Psd * PCiPSD + (1 - m_Psd) * PCrmPSD;
            // The result still equals Pref*(Temp_Cons - LJm)/(BV - LJm), so BV must differ from
            // LJm.
            Phi_th_an_b = -m_Pref * LJm / (BV - LJm);           // remise de la pondération...
            BV = m_Pref / (BV - LJm);
            m_Phi_crois = BV * m_Temp_Cons + Phi_th_an_b;
        
        }
        /// <summary>
        /// One simulation step. It updates the matrix, detects a need, turns the setpoint line into
        /// a flux, applies it to the Rc temperatures, then sends the request to the emitters. A
        /// need can still end with a flux of 0 when the line's sign is not authorised, for example
        /// a negative flux while cooling is disallowed. Load_COMETH_Data must have run first.
        /// </summary>
        public virtual void Croisement_Emetteur_Rc()
        {
            m_Phi_crois = 0;
            m_Phi_util = 0;
            double Phi_convectif = 0d;
            double Phi_rayonne = 0d;

            Calcul_Matrice_Thermique();
            if (Determine_Type_Besoin())
            {
                Calcul_Droite_Groupe();
                // Without cooling equipment, a negative crossing flux is set to 0.
                if (m_Is_Climatise == false)
                {
                    m_Phi_crois = Math.Max(0, m_Phi_crois);
                }
                // The flux is applied only if its sign matches an authorised mode. Otherwise
                // m_Phi_util stays 0.
                if (m_Phi_crois > 0)
                {
                    m_Phi_crois_chaud = m_Phi_crois;
                    if (m_Aut_Ch_Eff)
                    {
                        m_Phi_util = m_Phi_crois_chaud;
                    }
                }
                else if (m_Phi_crois < 0)
                {
                    m_Phi_crois_froid = m_Phi_crois;
                    if (m_Aut_Fr_Eff)
                    {
                        m_Phi_util = m_Phi_crois_froid;
                    }
                }                
                // Example: Pem_conv 0.6 and a flux of 1000 split into 600 convective and 400
                // radiative.
                Phi_convectif = m_Pem_conv * m_Phi_util;
                Phi_rayonne = m_Phi_util - Phi_convectif;
                // The sign of the applied flux picks which collection's delta goes to the Rc
                // update. A zero flux uses a delta of 0.
                if (m_Phi_util > 0)
                {
                    m_Rc.Calcul_Temperatures_Finales(Phi_convectif, Phi_rayonne, m_Emetteur_Chaud_Collection.Delta_Temp_vs + m_Emetteur_Chaud_Collection.Delta_Temp_vt);
                    m_Rc.Calcul_Temperatures_Moyennes(Phi_convectif, Phi_rayonne, m_Emetteur_Chaud_Collection.Delta_Temp_vs + m_Emetteur_Chaud_Collection.Delta_Temp_vt);
                }
                else if (m_Phi_util < 0)
                {
                    m_Rc.Calcul_Temperatures_Finales(Phi_convectif, Phi_rayonne, m_Emetteur_Froid_Collection.Delta_Temp_vs + m_Emetteur_Froid_Collection.Delta_Temp_vt);
                    m_Rc.Calcul_Temperatures_Moyennes(Phi_convectif, Phi_rayonne, m_Emetteur_Froid_Collection.Delta_Temp_vs + m_Emetteur_Froid_Collection.Delta_Temp_vt);
                }
                else
                {
                    m_Rc.Calcul_Temperatures_Finales(Phi_convectif, Phi_rayonne, 0);
                    m_Rc.Calcul_Temperatures_Moyennes(Phi_convectif, Phi_rayonne, 0);
                }
                // This re-tests the conditions stored by Determine_Type_Besoin, heating first. The
                // selected collection gets m_Phi_util and the other gets 0.
                if (m_Temp_Sd_Ch < m_Temp_Cons_Ch && m_Aut_Ch_Eff)
                {
                    m_Emetteur_Chaud_Collection.Puis_Req_Emet(m_Phi_util);
                    m_Emetteur_Froid_Collection.Puis_Req_Emet(0);
                }
                else if (m_Temp_Sd_Fr > m_Temp_Cons_Fr && m_Aut_Fr_Eff)
                {
                    m_Emetteur_Froid_Collection.Puis_Req_Emet(m_Phi_util);
                    m_Emetteur_Chaud_Collection.Puis_Req_Emet(0);
                }
                else
                {
                    m_Emetteur_Froid_Collection.Puis_Req_Emet(0);
                    m_Emetteur_Chaud_Collection.Puis_Req_Emet(0);
                }

            }
            else if (m_EmRafDirect != null)
            {
                // Inputs are gathered from this step's state. Theta_sd reuses the cooling-side
                // operative temperature from Determine_Type_Besoin. The cooling setpoint always
                // uses the C formula, whatever the calculation mode.
                m_EmRafDirect.Aut_ch_eff = m_Aut_Ch_Eff ? 1 : 0;
                m_EmRafDirect.IRelance = m_Irelance ? 1 : 0;
                m_EmRafDirect.Theta_ext = Climat.Theta_ext.Valeur;
                m_EmRafDirect.W_ext = Climat.Wesite.Valeur;
                m_EmRafDirect.W_int_fin = m_Wi_fin_prev;
                m_EmRafDirect.I_occ = (int)m_Ind_occ;
                m_EmRafDirect.Theta_sd = m_Temp_Sd_Fr;
                m_EmRafDirect.Theta_i_moy = m_Rc.Mat_Rc[0][2];
                m_EmRafDirect.Theta_rm_moy = m_Rc.Mat_Rc[0][3];
                m_EmRafDirect.Theta_Cons_Fr = Calcul_Temp_Cons_Fr_C();

                _ = Cadenceur.Duree_Simul.Valeur;

                //On limite l'utilisation du rafraichissement direct à la période d'inter-saison
                if (m_EmRafDirect.Est_Active(m_Is_Climatise, m_Irelance))
                {
                    // The engine computes its own setpoint first, because the line below reads
                    // Theta_Cons. That line uses a fixed Psd of 0.5 and the engine's own
                    // convective share.
                    m_EmRafDirect.Calcul_Temp_Cons();
                    m_EmRafDirect.Phi_crois = Calcul_Droite_Rafraichissement(m_EmRafDirect.Theta_Cons, m_EmRafDirect.Data.Pem_conv, 0.5E0);
                    m_EmRafDirect.Run_Emission();
                    // Overwrites the shared convective share with the engine's value. It stays in
                    // place until Determine_Type_Besoin next finds a need.
                    m_Pem_conv = m_EmRafDirect.Data.Pem_conv;
                    Phi_convectif = m_Pem_conv * m_EmRafDirect.Phi_utile;
                    Phi_rayonne = (m_EmRafDirect.Phi_utile) - Phi_convectif;
                }
                // The Rc temperatures are updated whether or not direct cooling ran. When
                // inactive, both fluxes are still 0 and the temperatures float freely.
                m_Rc.Calcul_Temperatures_Finales(Phi_convectif, Phi_rayonne, 0);
                m_Rc.Calcul_Temperatures_Moyennes(Phi_convectif, Phi_rayonne, 0);
                m_Emetteur_Froid_Collection.Puis_Req_Emet(0);
                m_Emetteur_Chaud_Collection.Puis_Req_Emet(0);
           }
            else
            {
                // No need and no direct cooling: the zone floats with zero flux, and both
                // collections are told to emit nothing.
                m_Rc.Calcul_Temperatures_Finales(Phi_convectif, Phi_rayonne, 0);
                m_Rc.Calcul_Temperatures_Moyennes(Phi_convectif, Phi_rayonne, 0);
                m_Emetteur_Froid_Collection.Puis_Req_Emet(0);
                m_Emetteur_Chaud_Collection.Puis_Req_Emet(0);
            }
        }
        // fonction que prend tous les paramètre en entré
        // pour pouvoir utilisé pour la première zone climatisé pour
        // le calcul du rafraichissement direct
        private double Calcul_Droite_Rafraichissement(double aTemp_Cons, double aPem_conv, double aPsd)
        {
            // Returns a flux only when the operative temperature LCg is strictly above aTemp_Cons,
            // and 0 otherwise. Example: Pref 1000, LCg 27, BV 29 and a setpoint of 26 give
            // 1000*(26-27)/(29-27) = -500.
            double PCAg = 0;
            double PCAg_w = 0;
            double LCg = 0;
            double BV = 0;
            double Phi_th_an_b = 0;

            PCAg = aPem_conv * m_Rc.Mat_Rc[2][2] + (1 - aPem_conv) * m_Rc.Mat_Rc[4][2];
            PCAg_w = aPem_conv * m_Rc.Mat_Rc[2][3] + (1 - aPem_conv) * m_Rc.Mat_Rc[4][3];
            LCg = aPsd * m_Rc.Mat_Rc[0][2] + (1 - aPsd) * m_Rc.Mat_Rc[0][3];
            BV = aPsd * PCAg + (1 - aPsd) * PCAg_w;
            Phi_th_an_b = -m_Pref * LCg / (BV - LCg);
            BV = m_Pref / (BV - LCg);
            if (LCg > aTemp_Cons)
                return BV * aTemp_Cons + Phi_th_an_b;
            else
                return 0;

        }
        /// <summary>
        /// Must be called before Croisement_Emetteur_Rc. It rebinds the collections and setpoint
        /// arrays to the group, then loads and initialises the Rc model with aTempInit. It scales
        /// both collections by Agr, so both group collections must be non-null. Finally it picks
        /// the setpoint formulas from the calculation mode.
        /// </summary>
        public virtual void Load_COMETH_Data(COMETH_Groupe aGroupe, double aTempInit)
        {
            m_Emetteur_Chaud_Collection = aGroupe.Emetteur_chaud_Collection;
            m_Emetteur_Froid_Collection = aGroupe.Emetteur_froid_Collection;
            m_Temp_Cons_Gr_Fr = aGroupe.Temp_Cons_Fr;
            m_Temp_Cons_Gr_Ch = aGroupe.Temp_Cons_Ch;
            m_Agr = aGroupe.Agr;

            m_Rc.Load_COMETH_Data(aGroupe);
            m_Rc.Initialize(aTempInit);

            // The reference flux that sets the slope in every setpoint line.
            m_Pref = 10 * m_Agr;
            m_Emetteur_Chaud_Collection.Sur_Effe_Emet(m_Agr);
            m_Emetteur_Froid_Collection.Sur_Effe_Emet(m_Agr);
            m_Is_Climatise = aGroupe.Is_climatise;

            // injection du moteur de calcul du rafraichissement direct
            m_EmRafDirect = aGroupe.Em_Raf_Direct;

            // This mode grouping differs from the constructor's. For example, D gets heating
            // allowed but the B formulas, and D_CE1 gets the C formulas.
            if (
                (Climat.Mode.Valeur == E_Mode_de_calcul.CalculB)
                || (Climat.Mode.Valeur == E_Mode_de_calcul.CalculE_CE1)
                || (Climat.Mode.Valeur == E_Mode_de_calcul.CalculE_Ete)
                || (Climat.Mode.Valeur == E_Mode_de_calcul.CalculD)
                )
            {
                Calcul_Temp_Cons_Chaud = new D_Calcul_Temp_consigne(Calcul_Temp_Cons_Ch_B);
                Calcul_Temp_Cons_Froid = new D_Calcul_Temp_consigne(Calcul_Temp_Cons_Fr_B);
            }
            else if (
                (Climat.Mode.Valeur == E_Mode_de_calcul.CalculC)
                || (Climat.Mode.Valeur == E_Mode_de_calcul.CalculE_Hiver)
                || (Climat.Mode.Valeur == E_Mode_de_calcul.CalculD_CE1))
            {
                Calcul_Temp_Cons_Chaud = new D_Calcul_Temp_consigne(Calcul_Temp_Cons_Ch_C);
                Calcul_Temp_Cons_Froid = new D_Calcul_Temp_consigne(Calcul_Temp_Cons_Fr_C);
            }
            else
            {
                throw new NotSupportedException("Mode de calcul non supporté");
            }

        }
        #endregion
    }
}
