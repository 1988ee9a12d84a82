namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Calculation pass the engine runs (RT_Data_Simu.Mode_Calcul_RT): Bbio (B), Cep (C), the
    /// CE1 and summer-comfort passes (D, D_CE1) and the Tic passes (E_CE1, E_Hiver, E_Ete). Plug-in
    /// engines receive it through ISortieMoteur&lt;E_Mode_de_calcul&gt;.
    /// </summary>
    public enum E_Mode_de_calcul
    {
        CalculB,
        CalculC,
        CalculD,
        CalculD_CE1,
        CalculE_CE1,
        CalculE_Hiver,
        CalculE_Ete
    }
}
