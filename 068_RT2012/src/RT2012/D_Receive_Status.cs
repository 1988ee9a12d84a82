// Brought from 046_RE2020 (D_Receive_Status.cs): the simulator class 068 calls stands only there; namespace RE2020 -> RT2012, bound to RT2012.Extensions.
using COMETH;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace RT2012
{

    /// <summary>
    /// delegate which could be used to receive simulation's status
    /// </summary>
    /// <param name="aSender">the object that send the datas</param>
    /// <param name="aMessage">status message : it could be a temperature, percentage or an error message </param>
    public delegate void D_Receive_Status(object aSender, string aMessage);
     /// <summary>
     /// delegate which could be used to receive actual step of simulation
     /// </summary>
     /// <param name="aSender">the object that send the datas</param>
     /// <param name="aTSimul">actual step of simulation</param>
     /// <param name="aDureeSimul">total step of simulation</param>
    public delegate void D_Receive_Timer(object aSender, int aTSimul, int aDureeSimul);
}
