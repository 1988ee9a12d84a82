using System.Collections.Generic;
using RT2012.Extensions;
using RT2012.Extensions.PlugOut;
using COMETH.Moteur.Bat.Protection_Solaire;
using COMETH.Moteur.Bat.Espace_Tampon;
using COMETH.Moteur.Bat.Gestion_Ouverture;
using COMETH.Moteur.Bat.Groupe;


namespace COMETH.Moteur.Bat.Baie
{
    /// <summary>
    /// Ouvrants de tous types (porte vitree ou different de porte, fenetre)
    /// </summary>
    public interface NORBEMEX_Baie : IObjetBase
    {
        /// <summary>
        /// surface de l'ouvrant
        /// </summary>
        double Ab
        {
            get;
            set;
        }

        /// <summary>
        /// Identifier of the orientation of the opening.
        /// </summary>
        int Id_Ori
        {
            get;
            set;
        }

        /// <summary>
        /// Id du masque associe
        /// </summary>
        int[] Id_Mas
        {
            get;
            set;
        }

        /// <summary>
        /// The three Sw values come in two sets, one for the whole year and one for summer; keep
        /// the _annee and _ete variants consistent.
        /// </summary>
        double Sw1_sp_annee
        {
            get;
            set;
        }

        double Sw2_sp_annee
        {
            get;
            set;
        }

        double Sw3_sp_annee
        {
            get;
            set;
        }

        /// <summary>
        /// Summer counterparts of the yearly Sw1..Sw3 values above.
        /// </summary>
        double Sw1_sp_ete
        {
            get;
            set;
        }

        double Sw2_sp_ete
        {
            get;
            set;
        }

        double Sw3_sp_ete
        {
            get;
            set;
        }

        /// <summary>
        /// Flf is used as given here; its meaning is not defined in this interface.
        /// </summary>
        double Flf
        {
            get;
            set;
        }

        /// <summary>
        /// Transmission lumineuse d'une protection solaire non mobile positionnable a l'exterieur
        /// </summary>
        double Tli_sp
        {
            get;
            set;
        }

        /// <summary>
        /// Transmission lumineuse d'une protection solaire diffusante non mobile positionnable a l'exterieur
        /// </summary>
        double Tlid_sp
        {
            get;
            set;
        }

        /// <summary>
        /// Coefficient de transmission thermique moyen, surfacique des apports N°1 ou 4 pour une pose verticale
        /// </summary>
        double Uap_Vert
        {
            get;
            set;
        }

        /// <summary>
        /// Coefficient de transmission thermique moyen, surfacique des apports N°2 (P. Solaire) ou 5 pour une pose verticale
        /// </summary>
        double Usp_Vert
        {
            get;
            set;
        }

        /// <summary>
        /// Coefficient de transmission thermique moyen, surfacique des apports N°1 ou 4 pour une pose horizontale
        /// </summary>
        double Uap_Horiz
        {
            get;
            set;
        }

        /// <summary>
        /// Coefficient de transmission thermique moyen, surfacique des apports N°2 (P. Solaire) ou 5 pour une pose horizontale
        /// </summary>
        double Usp_Horiz
        {
            get;
            set;
        }

        /// <summary>
        /// Taux de vitrage de la fenêtre vitrée
        /// </summary>
        double Bb
        {
            get;
            set;
        }

        /// <summary>
        /// Nature gestion element vitrée ou ouvrant: 1 : Protection mobile automatique sur vitrage et 5 : Ouverture automatique
        /// </summary>
        int Id_Gestion_Auto_PM
        {
            get;
            set;
        }

        /// <summary>
        /// Fraction des apports par les protections mobiles dans les apports N°1 ou N°4
        /// </summary>
        double Taux_Pass_Air_P
        {
            get;
            set;
        }

        /// <summary>
        /// Percolateur caractérisant le comportement des protections mobiles au sens apport d'entrées d'air
        /// Nature gestion element vitrée
        /// </summary>
        bool PM2
        {
            get;
            set;
        }
        /// <summary>
        /// Taux d'ouvrant maximal d'une gestion normale d'ouverture
        /// </summary>
        double Rouv_Max
        {
            get;
            set;
        }
        /// <summary>
        /// protection extérieure en statique
        /// </summary>
        bool Prot_Ext
        {
            get;
            set;
        }

        /// <summary>
        /// Jagged array; rows may differ in length, so callers must not assume a rectangular shape.
        /// </summary>
        double[][] Cpr
        {
            get;
            set;
        }

        /// <summary>
        /// Identifiant unique de l'espace tampon associé
        /// </summary>
        int Id_Et
        {
            get;
            set;
        }

        /// <summary>
        /// Enumerator over the movable protections fitted on this opening.
        /// </summary>
        IEnumerator<NORBEMEX_Protection_Mobile> IProtection_Mobile_iterator
        {
            get;
        }

        /// <summary>
        /// Opening management associated with this window.
        /// </summary>
        NORBEMEX_Gestion_Ouverture IGestion_Ouverture
        {
            get;
        }
    }
}
