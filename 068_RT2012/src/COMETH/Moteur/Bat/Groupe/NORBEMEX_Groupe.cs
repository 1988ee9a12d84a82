using COMETH.Moteur.Bat.Baie;
using COMETH.Moteur.Bat.Inertie;
using COMETH.Moteur.Bat.Lineaire;
using COMETH.Moteur.Ecl.Eclairage;
using COMETH.Moteur.Emi.Emetteur;
using COMETH.Moteur.Emi.Emetteur_ECS;
using RT2012.Extensions;
using System.Collections.Generic;


namespace COMETH.Moteur.Bat.Groupe
{
    /// <summary>
    /// Thermal group of a zone: geometry, setpoints, occupancy profiles and all equipment attached
    /// to it.
    /// </summary>
    public interface NORBEMEX_Groupe : IObjetBase
    {
        double V
        {
            get;
        }
        double S_H2O_eq
        {
            get;
        }
        double RatGr
        {
            get;
        }
        double Fsa
        {
            get;
        }
        double Agr
        {
            get;
        }
        /// <summary>
        /// Hourly cooling setpoint series; paired with Temp_Cons_Ch for heating.
        /// </summary>
        double[] Temp_Cons_Fr
        {
            get;
        }
        double[] Temp_Cons_Ch
        {
            get;
        }
        /// <summary>
        /// Occupancy, protection-management occupancy and vacancy indicators are settable series
        /// and must stay the same length as the other hourly series.
        /// </summary>
        double[] Ind_occ
        {
            get;
            set;
        }
        double[] Ind_occ_gpm
        {
            get;set;
        }
        double[] Ind_vac
        {
            get;
            set;
        }
        double[] Ind_Ecl
        {
            get;
        }
        double At
        {
            get;
        }
        double Af
        {
            get;
        }

        /// <summary>
        /// Indique le caractère type hall
        /// </summary>
        bool Is_Hall
        {
            get;
        }

        /// <summary>
        /// Flag tied to overventilation of the group.
        /// </summary>
        bool Delta_trav_surv
        {
            get;
        }

        /// <summary>
        /// Identifiant du type d'horaire de présence des occupants
        /// </summary>
        int Iheberge
        {
            get;
            set;
        }

        /// <summary>
        /// Donne l'heure de début d'occupation
        /// </summary>
        int Tic_Start
        {
            get;
            set;
        }

        /// <summary>
        /// Donne l'heure de fin d'occupation
        /// </summary>
        int Tic_End
        {
            get;
            set;
        }

        /// <summary>
        /// Charge horaire de ventilation par occupant
        /// </summary>
        double Httf
        {
            get;
            set;
        }

        /// <summary>
        /// Densité d'occupation ou charge spécifique par occupant
        /// </summary>
        double Pocc
        {
            get;
            set;
        }

        /// <summary>
        /// Indique si on effectue oui ou non la gestion des relances du groupe
        /// </summary>
        bool Is_Climatise
        {
            get;
            set;
        }

        /// <summary>
        /// Indique si le groupe est climatisé de façon fictive
        /// </summary>
        bool Is_ClimFictive
        {
            get;
            set;
        }

        /// <summary>
        /// Puissance dérogatoire de réduction des consommations pour les dispositifs d'éclairage spécifiques
        /// </summary>
        double Pderog
        {
            get;
            set;
        }

        /// <summary>
        /// Valeurs sur les indicateurs de performance de chauffage du groupe
        /// </summary>
        float[] IndChaud
        {
            get;
        }

        /// <summary>
        /// Valeurs sur les indicateurs de performance de refroidissement du groupe
        /// </summary>
        float[] IndFroid
        {
            get;
        }

        /// <summary>
        /// R is used as given here; its meaning is not defined in this interface.
        /// </summary>
        double R { get; }

        /// <summary>
        /// Itérateur sur les linéiques
        /// </summary>
        System.Collections.Generic.IEnumerator<NORBEMEX_Lineaire> ILineaire_iterator { get; }

        /// <summary>
        /// Itérateurs sur les parois opaques
        /// </summary>
        System.Collections.Generic.IEnumerator<COMETH_Data_Paroi_Opaque> IParoi_Opaque_iterator { get; }

        /// <summary>
        /// Itérateurs sur les équipements apparentées aux apports internes
        /// </summary>
        System.Collections.Generic.IEnumerator<NORBEMEX_Apport_Interne> IApport_interne_iterator { get; }

        /// <summary>
        /// Itérateur pour l'inertie
        /// </summary>
        NORBEMEX_Inertie IInertie { get; }

        /// <summary>
        /// Season state of the group.
        /// </summary>
        NORBEMEX_Saison_Groupe ISaison { get; }

        /// <summary>
        /// Itérateurs sur les émetteurs de chauffage
        /// </summary>
        System.Collections.Generic.IEnumerator<NORBEMEX_Emetteur> IEmetteur_chaud_iterator { get; }

        /// <summary>
        /// Itérateurs sur les émetteurs de refroidissement
        /// </summary>
        System.Collections.Generic.IEnumerator<NORBEMEX_Emetteur> IEmetteur_froid_iterator { get; }

        /// <summary>
        /// Itérateurs sur les ventilateurs locaux
        /// </summary>
        System.Collections.Generic.IEnumerator<NORBEMEX_Ventilateur_Local> IVentilateur_Local_iterator { get; }

        /// <summary>
        /// Itérateurs sur les émetteur d'ECS
        /// </summary>
        System.Collections.Generic.IEnumerator<NORBEMEX_Emetteur_ECS> IEmetteur_ECS_iterator { get; }

        /// <summary>
        /// Itérateurs sur les entrées d'air du groupe
        /// </summary>
        System.Collections.Generic.IEnumerator<NORBEMEX_Entree_Air> IEntree_Air_iterator { get; }
        
        /// <summary>
        /// Itérateurs sur les infiltrations du groupe
        /// </summary>
        System.Collections.Generic.IEnumerator<NORBEMEX_Permeabilite> IPermeabilite_iterator { get; }
        
        /// <summary>
        /// Itérateurs sur les grilles de ventilations du groupe
        /// </summary>
        System.Collections.Generic.IEnumerator<NORBEMEX_Grille> IGrille_iterator { get; }
        
        /// <summary>
        /// Itérateurs sur les systèmes d'éclairage du groupe
        /// </summary>
        System.Collections.Generic.IEnumerator<NORBEMEX_Eclairage> IEclairage_iterator { get; }
        
        /// <summary>
        /// Itérateurs sur les baies du groupe
        /// </summary>
        System.Collections.Generic.IEnumerator<NORBEMEX_Baie> IBaie_iterator { get; }

        /// <summary>
        /// Relance du groupe
        /// </summary>
        NORBEMEX_Relance IRelance { get; }

        /// <summary>
        /// Itérateurs sur les bouches et conduits de la ventilation du groupe
        /// </summary>
        System.Collections.Generic.IEnumerator<NORBEMEX_Base_Bouche_Conduit> IBouche_Conduit_iterator { get; }

        /// <summary>
        /// Itérateurs sur les systèmes d' aeration du groupe
        /// </summary>
        System.Collections.Generic.IEnumerator<NORBEMEX_Aeration> IAeration_Iterator { get; }

        /// <summary>
        /// Itérateurs sur les brasseurs d'air du groupe
        /// </summary>
        IEnumerator<NORBEMEX_Brasseur_Air> IBrasseur_Air_iterator { get; }

        /// <summary>
        /// Emission rafraichissement direct
        /// </summary>
        NORBEMEX_Data_Emission_Rafraichissement_Direct Em_Raf_Direct { get; }

        /// <summary>
        /// Température horaire maximale d'occupation du groupe
        /// </summary>
        double TempAirMax { get; set; }

        /// <summary>
        /// Température horaire minimale d'occupation du groupe
        /// </summary>
        double TempAirMin { get; set; }

    }
}
