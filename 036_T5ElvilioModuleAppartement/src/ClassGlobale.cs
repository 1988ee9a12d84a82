
namespace T5_Elvilio_ModuleAppartement
{
    /// <summary>
    /// Holds no state, only compile-time constants, so callers read the values directly. Cp 1.163
    /// W·h per litre per kelvin (about 4186 J/kg/K over 3600) pairs with rho 1000 kg per m3.
    /// </summary>
    public static class ClassGlobale
    {
        //Cp dans unité en W h / l / m / K
        public const double Cst_Cp_Eau = 1.163;
        //rho dans unité en kg / m3
        public const double Cst_Rho_Eau = 1000;
        //constante utilisée pour les nom du fichier Excel généré pour le résultat
        public const string Cst_Nom_Fichier_Excel_Resultats = "Res_T5_Elvilio_Mod_Appart";
        //constante utilisée pour les nom du fichier Excel généré pour le résultat
        public const string Cst_Post_Id_ECS_Nom_Fichier_Excel_Resultats = "ECS";
        //constante utilisée pour les nom du fichier Excel généré pour le résultat
        public const string Cst_Post_Id_MIXTE_Nom_Fichier_Excel_Resultats = "Mixte";
    }
}
