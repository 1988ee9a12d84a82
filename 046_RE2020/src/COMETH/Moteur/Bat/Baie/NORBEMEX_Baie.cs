using COMETH.Moteur.Bat.Baie.Calcul;
using COMETH.Moteur.Bat.Baie.Gestion;
using COMETH.Moteur.Bat.Gestion_Ouverture;
using COMETH.Moteur.Bat.Protection_Solaire;
using RE2020.Extensions;
using System;
using System.Collections.Generic;

namespace COMETH.Moteur.Bat.Baie
{
    /// <summary>
    /// Bay inputs. The Sw factors come in three seasons, once for the year and once for summer.
    /// Id_Mas is an array, so several values can be given. Cpr is jagged, so rows may differ in
    /// length. IProtection_Mobile_iterator is an IEnumerator, so it is walked with MoveNext rather
    /// than foreach.
    /// </summary>
    public interface NORBEMEX_Baie : IObjetBase
    {
        #region _mPBaie
        /// <summary>
        /// Surface extérieure de la baie
        /// <para>Surface extérieure de la baie [m<sup>2</sup>] comprenant les protect_sol mais pas le volet coulissant</para>
        /// </summary>
        double Ab { get; set; }

        /// <summary>
        /// Orientation de la baie
        /// </summary>
        int Id_Ori { get; set; }

        /// <summary>
        /// Maison associée à la baie
        /// </summary>
        int[] Id_Mas { get; set; }

        /// <summary>
        /// Facteur de transmission énergétique de la baie - saison chaude
        /// </summary>
        double Sw1_sp_annee { get; set; }

        /// <summary>
        /// Facteur de transmission énergétique de la baie - saison mi-saison
        /// </summary>
        double Sw2_sp_annee { get; set; }

        /// <summary>
        /// Facteur de transmission énergétique de la baie - saison froide
        /// </summary>
        double Sw3_sp_annee { get; set; }

        /// <summary>
        /// Facteur de transmission énergétique de la baie - saison chaude
        /// </summary>
        double Sw1_sp_ete { get; set; }

        /// <summary>
        /// Facteur de transmission énergétique de la baie - saison mi-saison
        /// </summary>
        double Sw2_sp_ete { get; set; }

        /// <summary>
        /// Facteur de transmission énergétique de la baie - saison froide
        /// </summary>
        double Sw3_sp_ete { get; set; }

        /// <summary>
        /// Fraction lumineuse de la partie opaque de la menuiserie
        /// </summary>
        double Flf { get; set; }

        /// <summary>
        /// Facteur de transmission lumineuse de la baie
        /// </summary>
        double Tli_sp { get; set; }

        /// <summary>
        /// Facteur de transmission lumineuse diffus de la baie
        /// </summary>
        double Tlid_sp { get; set; }

        /// <summary>
        /// Partie absorption du coefficient U du vitrage de la menuiserie en position protection solaire 
        /// <para>- fixe pour une menuiserie vitré verticale.</para>
        /// </summary>
        double Uap_Vert { get; set; }

        /// <summary>
        /// Partie échange thermique du coefficient U du vitrage de la menuiserie en position protection solaire 
        /// <para>- fixe pour une menuiserie vitré verticale.</para>
        /// </summary>
        double Usp_Vert { get; set; }

        /// <summary>
        /// Partie absorption du coefficient U du vitrage de la menuiserie en position protection solaire  
        /// <para>-fixe pour une menuiserie vitré horizontale.</para>
        /// </summary>
        double Uap_Horiz { get; set; }

        /// <summary>
        /// Partie échange thermique du coefficient U du vitrage de la menuiserie en position protection solaire  
        /// <para>-fixe pour une menuiserie vitré horizontale.</para>
        /// </summary>
        double Usp_Horiz { get; set; }

        /// <summary>
        /// Bruit de la baie 
        /// </summary>
        double Bb { get; set; }
        #endregion
        #region _mPGestion_PM
        /// <summary>
        /// Mode de gestion des protections mobiles sélectionné :0 = Par défaut, c'est le setpoint du système qui est pris en compte. 1 = La gestion des occultations est manuelle, la même sur toute l'année 2 = Les occultations sont actionnées par ETNP, voulets roul manuel 3 = Les occultations sont actionnées par ETNP, voulets roul auto
        /// </summary>
        int Id_Gestion_Auto_PM { get; set; }

        /// <summary>
        /// Taux de passage air baie PM
        /// </summary>
        double Taux_Pass_Air_P { get; set; }

        /// <summary>
        /// Baie PM2
        /// </summary>
        bool PM2 { get; set; }

        /// <summary>
        /// Rouvrant max baie PM
        /// </summary>
        double Rouv_Max { get; set; }

        /// <summary>
        /// boul not defini Baie Prot Ext
        /// </summary>
        bool Prot_Ext { get; set; }
        #endregion
        #region _mPGestion_Nat_aération_traversante
        /// <summary>
        /// Gestion naturelle traversante Coefficients aérauliques 
        /// </summary>
        double[][] Cpr { get; set; }

        /// <summary>
        /// Numéro de l'étage 
        /// </summary>
        int Id_Et { get; set; }
        #endregion
        #region _mFlag
        /// <summary>
        /// Type de volume de la baie
        /// </summary>
        E_Type_volume Type_volume { get; set; }

        E_Type_Baie Type_Baie { get; set; }

        /// <summary>
        /// Liste des objets protections mobiles auquels appartient la baie, "n'appartient pas" lorsque la baie est une verrière sur le toit entre autre.
        /// </summary>
        IEnumerator<NORBEMEX_Protection_Mobile> IProtection_Mobile_iterator { get; }

        /// <summary>
        /// Mode de gestion de baies ouvrantes de la baie
        /// </summary>
        NORBEMEX_Gestion_Ouverture IGestion_Ouverture { get; }
        #endregion
    }

}
