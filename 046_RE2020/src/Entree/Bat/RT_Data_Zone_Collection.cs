/*
 * Keeps RT_Data_Zone objects in the inherited list, reached only by position through the indexer
 * and filled by Add, which appends without any check.
 */
using System.Collections.Generic;
using exchange = RentaRo.RentaRo_Export_Import;
using extensions = RE2020.Extensions;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using System.Xml.Schema;
using RE2020.Extensions.ExtensionsManager;

namespace RE2020.Entree.Bat
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Bat.RT_Data_Zone_Collection")]
    public class RT_Data_Zone_Collection : RE2020.RT_Data_Base_Collection
    {
        public RT_Data_Zone_Collection() : base()
        {
        }

        ~RT_Data_Zone_Collection()
        {

        }

        /// <summary>
        /// aIndice is a list position, and an element that is not an RT_Data_Zone fails the cast.
        /// </summary>
        public RT_Data_Zone this[int aIndice]
        {
            get
            {
                return (RT_Data_Zone)(List[aIndice]);
            }
        }

        public void Add(RT_Data_Zone aZone)
        {
            List.Add(aZone);
        }
    }
}
