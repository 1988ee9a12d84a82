// Brought from 046_RE2020 (Core/COMETH_Data_Generateur.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012;

namespace COMETH
{
    /// <summary>
    /// Holds the common input values for a generator and implements the service interfaces for
    /// heating, hot water and cooling, so one object can be handed to each. Apart from
    /// Id_Saisonnier_ECS, which starts at Annuel, every value starts at its type's default. The two
    /// Theta bounds are virtual so that derived generators can redefine them.
    /// </summary>
    public class COMETH_Data_Generateur : COMETH_Data_Input_Base, IData_Service_Chauffage, NORBEMEX_Data_Generateur, IData_Service_ECS, IData_Service_Refroidissement
    {
        public int Id_Parent_Production_Stockage { get; set; }
        public RT_Types_Energies Id_En_Gen { get; set; }
        public E_Id_Fluide Id_Fl_Aval { get; set; }
        public int Nb_Temp_Aval { get; set; }
        /// <summary>
        /// Not sized or checked against Nb_Temp_Aval here. It is null until a caller assigns an
        /// array.
        /// </summary>
        public double[] Val_Temp_Aval { get; set; }

        public string Nom_Gen { get; set; }
        public E_Generateur Id_type { get; set; }
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; set; }
        public double Pn_Gen { get; set; }
        public int Rdim { get; set; }
        /// <summary>
        /// The three priorities are separate integers, one for each service, and they start at 0.
        /// </summary>
        public int Idpriorite_Ch { get; set; }
        public int Idpriorite_Fr { get; set; }
        public int Idpriorite_Ecs { get; set; }
        public double Ret_Gnr { get; set; }
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        /// <summary>
        /// Virtual, so a derived class may override the storage or compute the value. Callers
        /// holding the base type then get the derived behaviour.
        /// </summary>
        public virtual double Theta_max_av_IGen { get; set; }
        public virtual double Theta_min_av_IGen { get; set; }
    }
}
