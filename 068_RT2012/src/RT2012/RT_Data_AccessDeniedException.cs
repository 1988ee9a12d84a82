/*
 * Defines a COM-visible exception derived from AccessViolationException, whose parameterless
 * constructor always sets a fixed French message about lacking write rights.
 */
using System;
using System.Runtime.InteropServices;

namespace RT2012
{
    [ProgId("RT2012.Prepro_RT.RT_Data_AccessDeniedException")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class RT_Data_AccessDeniedException : AccessViolationException
    {
        public RT_Data_AccessDeniedException()
            : base(
            "Vous n'avez les droits pour écriture dans cet objet")
        { }
    }
}
