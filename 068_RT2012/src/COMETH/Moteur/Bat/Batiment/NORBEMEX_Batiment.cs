using COMETH.Moteur.Bat.Ascenseur;
using COMETH.Moteur.Bat.Zone;
using COMETH.Moteur.Eex.Meteo;
using RT2012.Extensions;
using RT2012.Extensions.EspaceTampon;
using RT2012.Extensions.PlugOut;
using System.Collections.Generic;

namespace COMETH.Moteur.Bat.Batiment
{
    /// <summary>
    /// Interface de définition du bâtiment
    /// </summary>
    public interface NORBEMEX_Batiment : IObjetBase
    {
        /// <summary>
        /// Itérateur sur les masques
        /// </summary>
        System.Collections.Generic.IEnumerator<NORBEMEX_Data_Masque> IMasque_iterator { get; }

        /// <summary>
        /// Itérateur sur les zones
        /// </summary>
        System.Collections.Generic.IEnumerator<NORBEMEX_Zone> IZone_iterator { get; }

        /// <summary>
        /// Itérateur sur les ascenceurs
        /// </summary>
        System.Collections.Generic.IEnumerator<NORBEMEX_Ascenseur> IAscenseur_iterator { get; }

        /// <summary>
        /// Itérateur sur les installations des photovoltailues
        /// </summary>
        IEnumerator<NORBEMEX_PV_install> IPV_install_iterator { get; }

        /// <summary>
        /// Conditions meteorologiques extérieures
        /// </summary>
        NORBEMEX_Bati_Ori IBati_Ori { get; }

        /// <summary>
        /// Itérateur sur les espaces tampons
        /// </summary>
        System.Collections.Generic.IEnumerator<NORBEMEX_Data_Espace_Tampon> IEspace_Tampon_iterator { get; }

        /// <summary>
        /// Iterateur sur la gestion automatique des PM des groupes
        /// </summary>
        System.Collections.Generic.IEnumerator<IData_Gestion_Auto_Protection_Mobile_Extension> IGestion_Auto_PM_Iterator { get; }
    }
}
