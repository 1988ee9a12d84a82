/*
 * Defines an access-violation exception that always carries a fixed French message about lacking
 * write rights on an object.
 */
using System;

namespace RE2020
{
    public class RT_Data_AccessDeniedException : AccessViolationException
    {
        /// <summary>
        /// Constructeur de l'exception
        /// </summary>
        public RT_Data_AccessDeniedException() : base("Vous n'avez les droits pour écriture dans cet objet")
        {
        }
    }
}
