/*
 * Generator data for a tank assembly, with heating and hot-water priorities and a list of
 * generator-exchanger-tank links.
 */
using System.Collections.Generic;

namespace RE2020
{
    public interface NORBEMEX_Data_Assemblage_Ballon : NORBEMEX_Data_Generateur
    {
        int Idpriorite_Ch { get; }
        int Idpriorite_Ecs { get; }
        List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> Assemblage_Echangeur_Generateur_Ballon_Collection { get; set; }        
    }
}
