namespace RE2020.Extensions
{
    public interface IMoteur_Service_ECS
    {
        /// <summary> 
        /// If service ECS operate alone and service ZN operate also 
        /// </summary>
        int IdEcs_Seul { get; set; }
        /// <summary>
        /// Operating ratio of the domestic hot water service.
        /// </summary>
        double R_fonctecs { get; }
        double Pn_Gen_Ecs { get; }
        RT_Consommations_Energies Q_Cef_Ecs { get; }

        /// <summary>
        /// Same argument pattern as Run_Ch and Run_Fr.
        /// </summary>
        double Run_Ecs(double aQreq , double aTheta_aval, double aRat_puiDispo);
    }
}
