using System.Xml.Serialization;
using COMETH.Moteur.Constantes;


namespace RT2012.Sortie.RT_Data_Sortie_B
{
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
    [System.Runtime.InteropServices.ProgIdAttribute("RT2012.Sortie.RT_Data_Sortie_B.RT_Data_Sortie_Baie_B")]
    public class RT_Data_Sortie_Baie_B : RT_Data_Sortie_Base
    {
        /// <summary>
        /// COM creation through the ProgId needs this public parameterless constructor, and so does
        /// XmlSerializer.
        /// </summary>
        public RT_Data_Sortie_Baie_B()
            : base()
        {
        }

        /// <summary>
        /// The finaliser is empty and has no effect beyond finalisation cost.
        /// </summary>
        ~RT_Data_Sortie_Baie_B()
        {
        }

        /// <summary>
        /// Coefficient de transmission thermique réel du vitrage
        /// </summary>
        public double Usp_Reel { get; set; }

        /// <summary>
        /// Coefficient de transmission thermique réel de l'ensemble
        /// baie+vitrage uniquement en surface courante
        /// </summary>
        public double Uap_Reel { get; set; }
    }
}
