namespace RE2020
{
    public static class ClassGlobale
    {
        /// <summary>
        /// constante applée Cp_Eau
        /// </summary>
        public const double Cst_Cp_Eau = 1.163;//điện dung nhiệt nước
        /// <summary>
        /// Combined with Cst_Cp_Eau, 1.163 × 1000 gives 1163 per cubic metre of water per kelvin.
        /// </summary>
        public const double Cst_Rho_Eau = 1000; //Khối lượng riêng nước
        public const string Cst_Nom_Fichier_Excel_Resultats = "Res_T5_Exemple_Mod_Appart";
        public const string Cst_Post_Id_ECS_Nom_Fichier_Excel_Resultats = "ECS";
        public const string Cst_Post_Id_MIXTE_Nom_Fichier_Excel_Resultats = "Mixte";
    }
}
