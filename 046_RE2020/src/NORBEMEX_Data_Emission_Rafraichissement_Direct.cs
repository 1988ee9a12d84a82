using System;


namespace RE2020
{
    /// <summary>
    /// Id_dist pairs each emission with the Index of a direct-cooling distribution.
    /// </summary>
    public interface NORBEMEX_Data_Emission_Rafraichissement_Direct
    {
        // Index de l'émission
        int Index { get; set; }
        // Identification de la distribution amont
        int Id_dist { get; set; }
        // Puissance convective surfacique de l'émetteur
        double Pem_conv { get; set; }
    }
}
