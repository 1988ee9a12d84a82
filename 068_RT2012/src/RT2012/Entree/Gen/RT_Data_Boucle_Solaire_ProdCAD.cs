using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Boucle_Solaire;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Entree.Gen
{
    /// <summary>
    /// Classe pour les données d'entrée du thermique relatives à un générateur de type boucle solaire ProdCAD
    /// </summary>
    //Partie non affichée par le service
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Gen.RT_Data_Boucle_Solaire_ProdCAD")]
    [DataContract]
    [KnownType(typeof(RT_Data_Boucle_Solaire_ProdCAD))]
    [XmlRoot("Boucle_Solaire_ProdCAD")]
    public class RT_Data_Boucle_Solaire_ProdCAD : RT_Data_Generateur_Boucle_Solaire, IRT_Data_Boucle_Solaire
    {
        /// <summary>
        /// Constructeur de la classe
        /// </summary>
        public RT_Data_Boucle_Solaire_ProdCAD()
        {
        }

        /// <summary>
        /// Destructeur de la classe
        /// </summary>
        ~RT_Data_Boucle_Solaire_ProdCAD()
        {
        }
    }
}
