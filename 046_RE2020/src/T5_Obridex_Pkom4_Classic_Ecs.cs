namespace RE2020
{
    /// <summary>
    /// PAC air extérieur PKOM4 classique en mode eau chaude sanitaire
    /// </summary>
    internal class T5_Obridex_Pkom4_Classic_Ecs : T5_Obridex_Pkom4_Ecs
    {
        /// <summary>
        /// Hides the base method and passes the same arguments through, so results are identical.
        /// </summary>
        public new double Run_Ecs(double ipQreq, double ipTheta_aval, double ipRat_puiDispo)
        {
            return base.Run_Ecs(ipQreq, ipTheta_aval, ipRat_puiDispo);
        }
    }
}
