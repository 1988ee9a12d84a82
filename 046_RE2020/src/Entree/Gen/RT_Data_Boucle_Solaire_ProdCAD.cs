using System.Runtime.Serialization;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
using RE2020.Extensions.Boucle_Solaire;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// Boucle solaire ProdCAD.
    /// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[ProgId("RE2020.Entree.Gen.RT_Data_Boucle_Solaire_ProdCAD")]
	[DataContract]
    [XmlRoot("Boucle_Solaire_ProdCAD")]
    [KnownType(typeof(RT_Data_Boucle_Solaire_ProdCAD))]
    public class RT_Data_Boucle_Solaire_ProdCAD : RT_Data_Generateur_Boucle_Solaire, RE2020.Extensions.Boucle_Solaire.IRT_Data_Boucle_Solaire
    {
        /// <summary>
        /// Constructeur par défaut.
        /// </summary>
        public RT_Data_Boucle_Solaire_ProdCAD()
            : base()
        {
        }

        /// <summary>
        /// Destructeur.
        /// </summary>
        ~RT_Data_Boucle_Solaire_ProdCAD()
        {
        }
    }
}
