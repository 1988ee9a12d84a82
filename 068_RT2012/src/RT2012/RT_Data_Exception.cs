/*
 * Exception raised for errors in an RT data set. Every constructor chains to the message-only
 * constructor, then records details about what caused the error. When an object is given, they
 * record its type, name and index; for a collection, only its type; and they can also record the
 * name of the field to correct. The overridden Message builds a multi-line French text from these
 * details, leaving out each section whose fields were never set.
 */
using System;
using RT2012.Extensions;
using System.Text;
using System.Xml.Serialization;

namespace RT2012
{
    /// <summary>
    /// Exceptions relatives aux fonctionalités RT
    /// </summary>
    [System.Runtime.InteropServices.ProgIdAttribute("RT2012.Prepro_RT.RT_Data_Exception")]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
    public class RT_Data_Exception : System.Exception
    {
        string m_nom_objet;
        string m_index_objet;
        string m_type;
        string m_champ;

        /// <summary>
        /// Kept separately because Message is overridden and builds its text from this value rather
        /// than from base.Message.
        /// </summary>
        string m_message;
        /// <summary>
        /// Description of the error of the RT data set
        /// </summary>
        public RT_Data_Exception(string message)
            : base(message)
        {
            m_message = message;
        }

        /// <summary>
        /// Calling GetType on a null a_Objet throws a NullReferenceException inside the
        /// constructor, before this exception is ever thrown.
        /// </summary>
        public RT_Data_Exception(string message, RT_Data_Objet_Base a_Objet)
            : this(message)
        {
            m_type = a_Objet.GetType().ToString();
            m_nom_objet = a_Objet.Name;
            m_index_objet = a_Objet.Index.ToString();
        }

        /// <summary>
        /// A collection gives only its type, so the Id/Name section is left out of Message.
        /// </summary>
        public RT_Data_Exception(string message, RT_Data_Base_Collection a_Objet)
            : this(message)
        {
            m_type = a_Objet.GetType().ToString();
        }

        public RT_Data_Exception(string message, RT_Data_Objet_Base a_Objet, string champ)
            : this(message)
        {
            m_type = a_Objet.GetType().ToString();
            m_nom_objet = a_Objet.Name;
            m_index_objet = a_Objet.Index.ToString();
            m_champ = champ;
        }

        public RT_Data_Exception(string message, RT_Data_Base_Collection a_Objet, string champ)
            : this(message)
        {
            m_type = a_Objet.GetType().ToString();
            m_champ = champ;
        }

        public override string Message
        {
            get
            {
                StringBuilder buf = new StringBuilder();
                // The header and the caller's message always appear, even when no object or field
                // was recorded.
                buf.Append("Erreur dans le jeu de données RT  : \n");
                buf.Append(m_message + "\n");
                // This section prints when either value is set; a missing one shows as empty text,
                // because concatenating a null string adds nothing.
                if (m_nom_objet != null || m_index_objet != null)
                {
                    buf.Append("Objet responsable de l'erreur: \n");
                    buf.Append("\t Id : " + m_index_objet + "\n");
                    buf.Append("\t Nom: " + m_nom_objet + "\n");
                }
                if (m_type != null)
                {
                    buf.Append("Type de l'objet responsable de l'erreur:\n");
                    buf.Append("\t" + m_type + "\n");
                }
                // Only the two constructors that take champ set this, so this line appears only
                // for errors tied to a specific field.
                if (m_champ != null)
                {
                    buf.Append("Champ devant être modifié: " + m_champ + "\n");
                }
                return buf.ToString();
            }
        }
    }
}
