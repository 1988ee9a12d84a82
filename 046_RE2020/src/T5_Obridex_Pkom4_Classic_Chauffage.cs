namespace RE2020
{
    /// <summary>
    /// PAC air extérieur PKOM4 classique en mode chauffage
    /// </summary>
    internal class T5_Obridex_Pkom4_Classic_Chauffage : T5_Obridex_Pkom4_Chauffage
    {
        /// <summary>
        /// Hides the base method and passes the same arguments through, so results are identical.
        /// </summary>
        public new double Run_Ch(double ipQreq, double ipTheta_aval, double ipRat_puiDispo)
        {
            return base.Run_Ch(ipQreq, ipTheta_aval, ipRat_puiDispo);
        }
    }
}
