/*
 * Declares the read-only identity shared by IRT_Data_Ballon and IRT_Data_Production_Stockage: an
 * Index, a Name and the Id_Fou_Sto id.
 */
using System;
using System.Xml.Serialization;
using RentaRo;
using RE2020.Extensions.Base;
using RE2020.Extensions.Enums;
using RE2020.Extensions.Interfaces_Extension.Production_Stockage;

namespace RE2020.Extensions.Production_Stockage
{
    public interface IRT_Data_Ballon_Base
    {
        int Index { get; }
        string Name { get; }

        // Les ballons sont désormais des géneraleurs virtuels
        RT_Id_FouGen_Mode1 Id_Fou_Sto { get; }
    }
}
