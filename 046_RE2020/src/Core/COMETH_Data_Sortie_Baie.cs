using RE2020.GARTARADecoration;

namespace RE2020.Core
{
    /// <summary>
    /// Classe de données de sortie pour une baie vitrée
    /// </summary>
    internal class COMETH_Data_Sortie_Baie : COMETH_Data_Objet_Base
    {
        /// <summary>
        /// Every per-step output array is allocated here. O_Usp and O_Uap are scalars and start at
        /// zero.
        /// </summary>
        public COMETH_Data_Sortie_Baie()
        {
            // Read once so all fifteen arrays get one shared length, one entry per simulation
            // step. An object built before the duration changes keeps the old length.
            int lData = Cadenceur.Duree_Simul.Valeur;
            O_Rouv = new double[lData];
            O_Rouv_corrige = new double[lData];
            O_Rprot1_b = new double[lData];
            // This array is for the first protection in the « 1- partGPM » part, despite its name.
            // It is allocated alongside the others.
            O_Part_PM1_100_Pourcent = new double[lData];
            O_Rprot2_b = new double[lData];
            // O_Rprot1_PartGPM and O_Rprot1_1_PartGPM are separate arrays from O_Rprot1_b and
            // O_Part_PM1_100_Pourcent. Nothing here copies values between them.
            O_Rprot1_PartGPM = new double[lData];
            O_Rprot1_1_PartGPM = new double[lData];
            O_Rprot2 = new double[lData];
            O_Etp = new double[lData];
            O_Erp = new double[lData];
            O_Efp = new double[lData];
            O_ERrp = new double[lData];
            O_Flt1 = new double[lData];
            O_Flt2 = new double[lData];
            O_Flt3 = new double[lData];
        }

        #region NORBEMEX_Baie_Sortie Membres

        /// <summary>
        /// Coefficient de transmission thermique de la paroi vitrée sans protection mobile en place pour l'inclinaison réelle
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de transmission thermique de la paroi vitrée sans protection mobile en place pour l'inclinaison réelle", Unit = "W/m².K")]
        public double O_Usp { get; set; }

        /// <summary>
        /// Coefficient de transmission thermique de la paroi vitrée avec protection mobile en place pour l'inclinaison réelle
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de transmission thermique de la paroi vitrée avec protection mobile en place pour l'inclinaison réelle", Unit = "W/m².K")]
        public double O_Uap { get; set; }

        /// <summary>
        /// Ratio d'ouverture de la baie
        /// </summary>
        [RentaRo_Property(Title = "Ratio d'ouverture de la baie", Unit = "-")]
        public double[] O_Rouv { get; set; }

        /// <summary>
        /// Ratio d'ouverture de la baie corrigé pour la prise en compte des protections mobiles en place
        /// </summary>
        [RentaRo_Property(Title = "Ratio d'ouverture de la baie corrigé pour la prise en compte des protections mobiles en place", Unit = "-")]
        public double[] O_Rouv_corrige { get; set; }

        /// <summary>
        /// Eclairement direct incident sur la baie
        /// </summary>
        [RentaRo_Property(Title = "Eclairement direct incident sur la baie", Unit = "lux")]
        public double[] O_Erp { get; set; }

        /// <summary>
        /// Eclairement diffus incident sur la baie
        /// </summary>
        [RentaRo_Property(Title = "Eclairement diffus incident sur la baie", Unit = "lux")]
        public double[] O_Efp { get; set; }

        /// <summary>
        /// Eclairement réfléchi incident sur la baie
        /// </summary>
        [RentaRo_Property(Title = "Eclairement réfléchi incident sur la baie", Unit = "lux")]
        public double[] O_ERrp { get; set; }


        /// <summary>
        /// Position de la première protection mobile de la baie vitrée b dans la « partGPM » des locaux (0 – ouverte, 1 – fermée)
        /// </summary>
        [RentaRo_Property(Title = "Position de la première protection mobile de la baie vitrée b dans la « partGPM » des locaux (0 – ouverte, 1 – fermée)", Unit = "-")]
        public double[] O_Rprot1_b { get; set; }
        /// <summary>
        /// Position de la première protection mobile de la baie vitrée b dans la partie « 1- partGPM » des locaux (0 – ouverte, 1 – fermée)
        /// </summary>
        [RentaRo_Property(Title = "Position de la première protection mobile de la baie vitrée b dans la partie « 1- partGPM » des locaux (0 – ouverte, 1 – fermée)", Unit = "-")]
        public double[] O_Part_PM1_100_Pourcent { get; set; }

        /// <summary>
        /// Position de la seconde protection mobile de la baie vitrée b (0 – ouverte, 1 – fermée)
        /// </summary>
        [RentaRo_Property(Title = "Position de la seconde protection mobile de la baie vitrée b (0 – ouverte, 1 – fermée)", Unit = "-")]
        public double[] O_Rprot2_b { get; set; }

        /// <summary>
        /// These three arrays, unlike their neighbours, carry no RentaRo_Property title or
        /// unit. They are still allocated to the full simulation length.
        /// </summary>
        public double[] O_Rprot2 { get; set; }
        public double[] O_Rprot1_PartGPM { get; set; }
        public double[] O_Rprot1_1_PartGPM { get; set; }

        /// <summary>
        /// Eclairement incident total sur la baie
        /// </summary>
        [RentaRo_Property(Title = "Eclairement incident total sur la baie", Unit = "lux")]
        public double[] O_Etp { get; set; }

        /// <summary>
        /// Flux lumineux transmis au groupe par la baie vitrée b sous forme directe
        /// </summary>
        [RentaRo_Property(Title = "Flux lumineux transmis au groupe par la baie vitrée b sous forme directe", Unit = "lumen")]
        public double[] O_Flt1 { get; set; }
        /// <summary>
        /// Flux lumineux transmis au groupe par la baie vitrée b sous forme diffuse
        /// </summary>
        [RentaRo_Property(Title = "Flux lumineux transmis au groupe par la baie vitrée b sous forme diffuse", Unit = "lumen")]
        public double[] O_Flt2 { get; set; }
        /// <summary>
        /// Flux lumineux transmis au groupe par la baie vitrée b sous forme réflechie
        /// </summary>
        [RentaRo_Property(Title = "Flux lumineux transmis au groupe par la baie vitrée b sous forme réflechie", Unit = "lumen")]
        public double[] O_Flt3 { get; set; }

        #endregion
    }
}
