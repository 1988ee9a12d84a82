using RT2012.Extensions;

namespace COMETH.Moteur.Bat.Espace_Tampon
{
    public interface NORBEMEX_Ges_Reg_Espace_Tampon_Solarise
    {
        /// <summary>
        /// Whether protections of the buffer space are exterior.
        /// </summary>
        bool Protet_ext { get; set; }

        /// <summary>
        /// Température minimale directe au dessous de laquelle les protections mobiles sont fermées pour la gestion des protections mobiles mise en oeuvre en bordure de l'espace tampon
        /// </summary>
        double[] Theta_i_pm_limb { get; set; }

        /// <summary>
        /// Température minimale directe au dessous de laquelle les protections mobiles sont fermées pour la gestion des protections mobiles mise en oeuvre avec l'espace tampon
        /// </summary>
        double[] Theta_i_pm_limh { get; set; }

        /// <summary>
        /// Première température de fonctionnement d'un espace tampon ouvrant à seuil double
        /// </summary>
        double[] Thetaet_ouv1 { get; set; }

        /// <summary>
        /// Deuxième température de fonctionnement d'un espace tampon ouvrant à seuil double
        /// </summary>
        double[] Thetaet_ouv2 { get; set; }

        /// <summary>
        /// Première température de fonctionnement d'un espace tampon fermant à seuil double
        /// </summary>
        double[] Thetaet_fer1 { get; set; }

        /// <summary>
        /// Deuxième température de fonctionnement d'un espace tampon fermant à seuil double
        /// </summary>
        double[] Thetaet_fer2 { get; set; }

        /// <summary>
        /// Outdoor temperature gap used for opening, alongside the trigger threshold below.
        /// </summary>
        double[] dTheta_ext_ouv { get; set; }

        /// <summary>
        /// Température de déclenchement (seuil)
        /// </summary>
        double[] Theta_ext_seuil_ouv { get; set; }

        /// <summary>
        /// Indique si oui ou non l'espace tampon bénéficie de la surventilation
        /// </summary>
        bool Is_Surventilated { get; set; }

        /// <summary>
        /// Indique si oui ou non l'espace tampon bénéfice des protections solaires mobiles
        /// </summary>
        bool Is_Protected { get; set; }

        /// <summary>
        /// Débit volumique de ventilation de surventilation maximale pour les espace tampon
        /// </summary>
        double Vventc_lim { get; set; }
    }
}
