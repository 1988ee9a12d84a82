using RE2020.GARTARADecoration;


namespace RE2020
{
    //Classe composite définissant tous les champs nécessaire à la gestion des géénrateurs
    public interface IData_Service_ECS: NORBEMEX_Data_Generateur
    {
        /// <summary>
        /// The hot-water priority and seasonal mode are get-only.
        /// </summary>
        int Idpriorite_Ecs { get; }
        E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; }
    }
}
