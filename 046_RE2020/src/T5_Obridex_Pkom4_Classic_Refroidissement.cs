namespace RE2020
{
    /// <summary>
    /// PAC air extérieur PKOM4 classique en mode refroidissement
    /// </summary>
    internal class T5_Obridex_Pkom4_Classic_Refroidissement : T5_Obridex_Pkom4_Froid
    {
        /// <summary>
        /// Hides the base method and passes the same arguments through, so results are identical.
        /// </summary>
        public new double Run_Fr(double ipQreq, double ipTheta_aval, double ipRat_puiDispo)
        {
            return base.Run_Fr(ipQreq, ipTheta_aval, ipRat_puiDispo);
        }
    }
}
