using System.Runtime.InteropServices;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// Le conteneur des données PCAD
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Gen.RT_Data_PCAD_Collection")]
    public class RT_Data_PCAD_Collection : RT_Data_Base_Collection
    {
        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public RT_Data_PCAD_Collection()
        {
        }
        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_PCAD_Collection()
        {
        }
        /// <summary>
        /// Un indexeur permettant de lire les données PCAD à partir de leurs indices
        /// </summary>
        /// <param name="aIndice">L'indice</param>
        /// <returns>La donnée correspondant à l'indice fourni</returns>
        public RT_Data_PCAD this[int aIndice]
        {
            // The cast throws InvalidCastException if List holds anything other than an
            // RT_Data_PCAD. Add is the only typed way in.
            get { return (RT_Data_PCAD)this.List[aIndice]; }
        }
        /// <summary>
        /// Ajouter un PCAD au conteneur
        /// </summary>
        /// <param name="aPCAD">Le PCAD à ajouter</param>
        public void Add(RT_Data_PCAD aPCAD)
        {
            // This method does no duplicate check, so the same instance can be added more than
            // once.
            this.List.Add(aPCAD);
        }
    }
}
