using System;

namespace RT2012.Extensions
{
    /// <summary>
    /// Custom Attribut for Data Input in COMETH extensions
    /// </summary>
    [AttributeUsage(AttributeTargets.Property)]
	public class EntreeDonnees : System.Attribute
	{
        /// <summary>Gets or sets the chemin.</summary>
		public string Chemin { get; set; }

        /// <summary>Initializes a new instance of the EntreeDonnees class.</summary>
        /// <param name="unChemin">Définit un chemin d'accès à la propriété</param>
		public EntreeDonnees( string unChemin )
		{
			// Stores the access path to the decorated property exactly as given; no format is
			// checked here.
			Chemin = unChemin;
		}
	}

    /// <summary>
    /// Custom Attribut for Calendar Results in COMETH extensions
    /// </summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class RT_SortieCalendrier : System.Attribute
    {
        /// <summary>Gets or sets the sortie.</summary>
        public RT_Types_SortiesCalendrier Sortie { get; set; }

        /// <summary>Initializes a new instance of the RT_SortieCalendrier class.</summary>
        /// <param name="unSortie">Définit le type de sortie</param>
        public RT_SortieCalendrier(RT_Types_SortiesCalendrier unSortie)
        {
            // Tags a property with the calendar output type it feeds, to be read through
            // reflection.
            this.Sortie = unSortie;
        }
    }

    /// <summary>
    /// Custom Attribut for Calendar Climate Results in COMETH extensions
    /// </summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class RT_SortieClimat : System.Attribute
    {
        /// <summary>Gets or sets the sortie.</summary>
        public RT_Types_SortiesClimat Sortie { get; set; }

        /// <summary>Initializes a new instance of the RT_SortieClimat class.</summary>
        /// <param name="uneSortie">Définit le type de sortie du calendrier climatique</param>
        public RT_SortieClimat(RT_Types_SortiesClimat uneSortie)
        {
            // Tags a property with the climate calendar output type it feeds.
            this.Sortie = uneSortie;
        }
    }
}
