namespace RE2020
    {
    /// <summary>
    /// Type de régulation du débit pour UAT
    /// </summary>
    internal enum E_Type_Regulation_Debit_UAT
        {
        /// <summary>
        /// There is no stored code or label. Debit_Constant is value 0, the default.
        /// </summary>
        Debit_Constant,
        Debit_Variable
        }
    }
