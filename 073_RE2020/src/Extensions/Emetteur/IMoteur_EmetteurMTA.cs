using System.Xml.Serialization;

namespace RE2020.Extensions.Emetteur
{
    /// <summary>
    /// Interface commune tous les emetteurs MTA
    /// </summary>
    public interface IMoteur_EmetteurMTA
    {
        /// <summary>
        ///Mode de fonctionnement par tirage, LM, signé :sens du flux MTA Psys>0=> alimentation ou Psys<0
        /// =>chargement.
        /// </summary>
        double Psys
        {
            // The sign gives the flow direction: greater than 0 is supply and less than 0 is
            // charging.
            get;
            set;
        }

        /// <summary>
        ///Rapport r interne : relevé dans Trnsys et nommé (Rapport au cycle ECS ouvert)
        /// </summary>
        double Rat_eff
        {
            get;
            set;
        }

        /// <summary>
        ///Fraction d'utilisation de l'émetteur par le tirage d'ECS :
        /// Rat_em = Ff(Part_horai,Rat_eff)
        /// </summary>
        double Rat_em
        {
            // Derived from the hourly part and Rat_eff, so set Rat_eff before reading it.
            get;
        }
        /// <summary>
        /// Index
        /// </summary>
        int Index
        {
            get;
        }

    }
}
