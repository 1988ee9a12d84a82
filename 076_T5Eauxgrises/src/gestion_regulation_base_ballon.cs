using RT2012.Extensions;
using System;
using System.Linq;
using System.Xml.Serialization;

namespace T5_Eaux_grises

{
    /// <summary>
    /// Gestion du transfert thermique entre les générateurs et le ballon ECS.
    /// </summary>
    internal class gestion_regulation_base_ballon
    {
        /// <summary>Capacité thermqiue de l'eau.</summary>
        internal const double c_w = 1.163; // Wh/kg.K;
        /// <summary>Masse volumique de l'eau.</summary>
        internal const double rho_w = 1; //kg/ l

        // Gestion de la régulation du générateur T5_Gen_base + La gestion du ballon (taille du dernière couche en fonction des appels).
        internal int Nbiter_vp;
        /// <summary>
        /// Total volume drawn from the tank during the current Run_ballon_appoint_separe call; it
        /// is reset at the start of each call.
        /// </summary>
        internal double V_p;
        /// <summary>
        /// Volume drawn in the latest draw step, passed to ballon_EC.iteration.
        /// </summary>
        internal double Vp_i;
        /// <summary>Stockage de la demande en W dans le ballon quand celui-ci n'est pas fonctionnel ou qu'il peut pas apporter une suite satisfaisante au besoin vis-à-vis du service.</summary>
        [XmlIgnore]
        internal double Qreq_sto_base
        { get; set; }

        /// <summary>Demande restant à satisfaire après soutirage dans le ballon.</summary>
        internal double Qw_sto_unit_report = 0;

        /// <summary>
        /// Meets a heat demand Qw_sto_unit from the tank in at most Nbiter_vp draw steps, updating
        /// the tank layers after each one, then sets Qreq_sto_base for the back-up heater that
        /// restores the tank volume. Each draw step is limited by both the bottom-layer and
        /// top-layer volumes.
        /// </summary>
        internal void Run_ballon_appoint_separe(ballon_EC ballon, double Qw_sto_unit, double theta_cw, double Theta_Max)
        {
            // OnNewHour
            Qreq_sto_base = 0;

            // Ouverture de la vanne 3 voies
            // Ouverture du By-pass ; Vase d'expansion à 0.
            Vp_i = 0;
            // Allows up to four draw steps in one call: the first step before the loop and three
            // more inside it, because j starts at 1.
            Nbiter_vp = 4;
            int j = 1;
            V_p = 0;

            // Première réponse
            if (ballon.T_z_B > Theta_Max)
            {
                // Cas ou la demande est toute entière satisfaite, il est à 82 °C en bas et met à jour Qw_sto_unit_report = 0 W/pas.
                Vp_i = System.Math.Min(Qw_sto_unit / (c_w * (ballon.T_z_B - theta_cw)), ballon.V_z_B);//VSTO en L
                // Prise en compte au niveau du volume maximal apporté par la couche haute aussi du calcul
                Vp_i = System.Math.Min(Vp_i, ballon.V_z_H);

                // The remaining demand is computed from the actual bottom-layer temperature above
                // the cold-water temperature theta_cw, so it reaches zero once the full volume
                // needed has been drawn.
                Qw_sto_unit_report = Qw_sto_unit - c_w * Vp_i * (ballon.T_z_B - theta_cw);
            }
            else if (ballon.T_z_B <= Theta_Max & ballon.T_z_B>theta_cw)
            {
                // Cas où la demande reste en partie partielle
                Vp_i = System.Math.Min(Qw_sto_unit / (c_w * (Theta_Max - theta_cw)), ballon.V_z_B);//VSTO en L
                // Prise en compte au niveau du volume maximal apporté par la couche haute aussi du calcul.
                Vp_i = System.Math.Min(Vp_i, ballon.V_z_H);

                // In this branch the volume is sized using Theta_Max while the energy is credited
                // at the lower T_z_B, so demand remains and carries over to the next loop step.
                Qw_sto_unit_report = Qw_sto_unit - c_w * Vp_i * (ballon.T_z_B - theta_cw);
            }
            else
            {
                // Cas ou la demande est nulle
                Vp_i = 0;

                // When the bottom layer is not above theta_cw, nothing is drawn and the whole
                // demand carries over.
                Qw_sto_unit_report = Qw_sto_unit;
            }
            // Utilisation du volume "d'expansion" non compté dans le volume vase d'expansion.
            V_p += Vp_i;

            // Remise à l'équilibre de la température désiré au sein du ballon + Modification du volume stocké 
            ballon.iteration(Nbiter_vp, Vp_i);
            // Counts the first draw, so the loop that follows performs at most Nbiter_vp − 1
            // further draws.
            j += 1;
            // La raison de la boucle suivante:
            //      Exemple nécessitant le stockage et le retraitement de la demande:
            //      On peut pas disposer d'un volume suffisant en ECS dans la couche basse pour satisfaire le besoin, on complète alors avec le volume de la couche haute
            //      en recalculant la demande de manière itérative (lorsqu'elle n'est pas égale à 0).
            while (j <= Nbiter_vp & Qw_sto_unit_report != 0)
            {
                // Each loop step works on the demand left after the previous draw.
                Qw_sto_unit = Qw_sto_unit_report;

                // The tank temperatures have been updated by iteration, so this branch choice can
                // differ from the one made in the previous step.
                if (ballon.T_z_B > Theta_Max)
                {
                    // Cas ou la demande est toute entière satisfaite, il est à 82 °C en bas et met à jour Qw_sto_unit_report = 0 W/pas.
                    Vp_i = System.Math.Min(Qw_sto_unit / (c_w * (ballon.T_z_B - theta_cw)), ballon.V_z_B);//VSTO en L
                    // Prise en compte au niveau du volume maximal apporté par la couche haute aussi du calcul
                    Vp_i = System.Math.Min(Vp_i, ballon.V_z_H);

                    // Same rule as the first draw: the remainder uses the bottom-layer
                    // temperature.
                    Qw_sto_unit_report = Qw_sto_unit - c_w * Vp_i * (ballon.T_z_B - theta_cw);
                }
                else if (ballon.T_z_B <= Theta_Max & ballon.T_z_B > theta_cw)
                {
                    // Cas où la demande reste en partie partielle
                    Vp_i = System.Math.Min(Qw_sto_unit / (c_w * (Theta_Max - theta_cw)), ballon.V_z_B);//VSTO en L
                    // Prise en compte au niveau du volume maximal apporté par la couche haute aussi du calcul
                    Vp_i = System.Math.Min(Vp_i, ballon.V_z_H);

                    // Same rule as the first draw: sized at Theta_Max, credited at T_z_B.
                    Qw_sto_unit_report = Qw_sto_unit - c_w * Vp_i * (ballon.T_z_B - theta_cw);
                }
                else
                {
                    // Cas ou la demande est nulle
                    Vp_i = 0;

                    // Nothing is drawn in this step, which leaves the demand unchanged.
                    Qw_sto_unit_report = Qw_sto_unit;
                }
                // Utilisation du volume "d'expansion" non compté dans le volume vase d'expansion.
                V_p += Vp_i;

                // Remise à l'équilibre de la température désiré au sein du ballon + Modification du volume stocké 
                ballon.iteration(Nbiter_vp, Vp_i);
                // Once j passes Nbiter_vp the loop stops even if demand remains; whatever is left
                // stays in Qw_sto_unit_report.
                j += 1;
            };

            // Gestion de l'appoint de l'appareil avec le besoin de mettre à jour le ballon afin de lui indiquer:
            //      - Le volume raccordé à la couche basse;
            //      - Le reste devant être mis en température par l'appoint (Qreq_sto_Base).

            double Vc = 0;
            // Refill is needed when anything was drawn in this call or the tank is already below
            // its total volume.
            if (V_p > 0 || ballon.V_z < ballon.V_tot)
            {
                Vc = 0;
                // The refill volume is the gap between total capacity and the layers as last split
                // by iteration.
                Vc = ballon.V_tot - (ballon.V_z_B + ballon.V_z_H);
                // Back-up demand is the energy needed to raise the refill volume from theta_cw to
                // the 55 °C setpoint, floored at zero. Example: 20 L × 1.163 × (55 − 10) ≈ 1047
                // Wh.
                Qreq_sto_base = System.Math.Max(c_w * (Vc * (ballon_EC.thetac_base - theta_cw)), 0);
            }
            else
            {
                // When no refill is needed, the demand reset at the start of the call stays at
                // zero.
                Qreq_sto_base = 0;
            }
        }

        /// <summary>
        /// Réinitalisation de la production pour le pas suivant.
        /// </summary>
        internal void Initialize()
        {

        }
    }
}
