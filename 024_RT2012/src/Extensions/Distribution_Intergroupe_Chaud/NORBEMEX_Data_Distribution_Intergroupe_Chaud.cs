/*
 * Declares two nested data records on NORBEMEX_Data_Base. The Chaud intergroup record holds its
 * regulation record, which in turn holds the list of Chaud group records.
 */
using RT2012.Extensions.Base;
using RT2012.Extensions.Distribution_Groupe_Chaud;
using System.Collections.Generic;



namespace RT2012.Extensions.Distribution_Intergroupe_Chaud
{
    public interface NORBEMEX_Data_Distribution_Intergroupe_Chaud: NORBEMEX_Data_Base
    {
        NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud Ges_Reg_Primaire_Chaud { get; set; }
    }

    public interface NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud : NORBEMEX_Data_Base
    {
        List<NORBEMEX_Data_Distribution_Groupe_Chaud> Dist_Second_Chaud_Collection { get; set; }

        /// <summary>
        /// Sits alongside the settable list. An IEnumerator is single-pass, so it must be reset or
        /// obtained again before the same records can be traversed a second time.
        /// </summary>
        IEnumerator<NORBEMEX_Data_Distribution_Groupe_Chaud> IDist_Second_Chaud_iterator { get; }
    }
}
