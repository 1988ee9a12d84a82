/*
 * Holds parking engines; Run_Parkings calls Run on each one for the current step.
 */
using System;

namespace RE2020.Core.Engine
{
    internal class COMETH_Parking_Collection : COMETH_Collection_Base<COMETH_Parking>
    {
        public COMETH_Parking_Collection()
        {
        }

        public void Run_Parkings() => this.ForEach(parking => parking.Run());
    }
}
