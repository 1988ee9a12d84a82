using RE2020.Extensions.Boucle_Solaire;
using RE2020.Extensions.EspaceTampon;
using System.Collections.Generic;

namespace RE2020.Extensions.PlugOut
{
    /// <summary>
    /// Orientation identifier of an opening, passed to the shading-mask engine. Only the identifier
    /// is exposed, so the mask calculation cannot depend on any other property of the opening.
    /// </summary>
    public interface IMoteur_Baie
    {
        /// <summary>
        /// Orientation identifier read and written by the mask calculation for this opening.
        /// </summary>
        int Id_Ori { get; set; }
    }

    /// <summary>
    /// Shading-mask engine. There is one overload per element kind (opening, opaque wall, linear
    /// element, buffer-space outer wall, PV collector, solar loop), so adding a new element kind
    /// needs a new overload here. FfDir and FfDiff hold the direct and diffuse shading fractions.
    /// </summary>
    public interface IMoteur_Masque
    {
        /// <summary>
        /// Effectue le calcul du coefficient d'affaiblissement solaire pour la ouverture donnée
        /// </summary>
        /// <param name="aBaie"></param>
        void calcul_coefficient_affaiblissement_solaire(IMoteur_Baie aBaie);

        /// <summary>
        /// Effectue le calcul du coefficient d'affaiblissement solaire pour la paroi opaque donnée
        /// </summary>
        /// <param name="aParoi_Opaque"></param>
        void calcul_coefficient_affaiblissement_solaire(IMoteur_Paroi_Opaque aParoi_Opaque);

        /// <summary>
        /// Effectue le calcul du coefficient d'affaiblissement solaire pour le linéaire donné
        /// </summary>
        /// <param name="aLineaire"></param>
        void calcul_coefficient_affaiblissement_solaire(IMoteur_Lineaire aLineaire);

        /// <summary>
        /// Effectue le calcul du coefficient d'affaiblissement solaire pour les parois d'un espace tampon
        /// </summary>
        /// <param name="aParoi_Ext_Espace_Tampon"></param>
        void calcul_coefficient_affaiblissement_solaire(IMoteur_Paroi_Ext_Espace_Tampon aParoi_Ext_Espace_Tampon);

        /// <summary>
        /// Effectue le calcul du coefficient d'affaiblissement solaire pour des capteurs PV
        /// </summary>
        /// <param name="aCapteur_PV"></param>
        void calcul_coefficient_affaiblissement_solaire(IMoteur_Capteur_PV aCapteur_PV);

        /// <summary>
        /// Effectue le calcul du coefficient d'affaiblissement solaire pour une boucle solaire
        /// </summary>
        void calcul_coefficient_affaiblissement_solaire(IMoteur_Boucle_Solaire aBoucleSolaire);

        /// <summary>
        /// Fraction ombrage directe
        /// </summary>
        double FfDir { get; set; }

        /// <summary>
        /// Fraction ombrage diffus
        /// </summary>
        double FfDiff { get; set; }
    }

    /// <summary>
    /// Mask collection as an ordered list. Get_indice turns an external mask index into a position
    /// in this list.
    /// </summary>
    public interface IMoteur_Masque_Collection : IList<IMoteur_Masque>
    {
        /// <summary>
        /// Retourne l'indice de la collection du masque d'ombre correspond à celui passé en paramètre
        /// </summary>
        int Get_indice(int aIndex);

        /// <summary>
        /// Flat list of mask matrix values. The Add_Mat_Masque overloads feed it.
        /// </summary>
        List<int> Mat_Mask_Data { get; set; }

        /// <summary>
        /// Adds a mask matrix given as an array. It has the same role as the List overload below.
        /// </summary>
        void Add_Mat_Masque(int[] aMat);
        /// <summary>
        /// Adds a mask matrix given as a list. Either overload can be used depending on how the
        /// caller holds the data.
        /// </summary>
        void Add_Mat_Masque(List<int> aMat);
    }
}
