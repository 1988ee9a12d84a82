/*
 * Centralized tank class that adds nothing to RT_Data_Ballon_Base, so it carries exactly the base
 * tank's properties. Its constructor and finalizer are empty, and it is COM-visible under its own
 * ProgId.
 */
using System.Runtime.InteropServices;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// Data des ballons centralisés
    /// </summary>

    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Gen.RT_Data_Ballon_Centralise")]
    public class RT_Data_Ballon_Centralise : RT_Data_Ballon_Base
	{
        #region constructeur 
        public RT_Data_Ballon_Centralise()
            : base()
        {
        }
        ~RT_Data_Ballon_Centralise()
        {
        }
        #endregion
	}
}
