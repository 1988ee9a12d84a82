/*
 * Defines the exceptions used to report bad input. Two of them build a fixed French message that
 * names a type that matches no known object or plugOut. InputDataException stores its message
 * text, and can also store details about the object at fault (runtime type, Name, Index) and a
 * field name. Reading its Message property rebuilds a multi-line report from whichever of those
 * details were set.
 */
using System;
using System.Runtime.Serialization;
using System.Text;

namespace RE2020
{
    internal class NotAKnownObject : Exception
    {
        // Constructor accepts a single string message
        public NotAKnownObject(string aType) : base(string.Concat("Le type ", aType, " ne correspond à aucun objet connu connue")) { }

        /// <summary>
        /// The Type overload calls aType.ToString(), so passing a null Type throws
        /// NullReferenceException before this exception exists.
        /// </summary>
        public NotAKnownObject(Type aType) : base(string.Concat("Le type ", aType.ToString(), " ne correspond à aucun objet connu.")) { }
    }


    
    internal class NotAKnownOutObject : Exception
    {
        // Constructor accepts a single string message
        public NotAKnownOutObject(string aType) : base(string.Concat("Le type ", aType, " ne correspond à aucune plugOut connu")) { }

        public NotAKnownOutObject(Type aType) : base(string.Concat("Le type ", aType.ToString(), " ne correspond à aucune plugOut RE2020 connu.\n Vérifier que ce composant bien dans le jeu de données d'entrée de la RE2020.")) { }
    }

    internal class InputDataException : Exception
    {

        /// <summary>
        /// The message is kept here because Message is overridden below and rebuilds its text from
        /// these fields instead of the base message.
        /// </summary>
        private readonly string _Message;
        private readonly string _mType;
        private readonly string _NomObjet;
        private readonly object _IndexObjet;
        private readonly string _Champ;
        public InputDataException()
        {
        }

        public InputDataException(string message) : base(message)
        {
            _Message = message;
        }


        /// <summary>
        /// Name and Index are read through dynamic at runtime, so the object must expose both
        /// members, or binding fails with a runtime exception.
        /// </summary>
        public InputDataException(string message, object a_Objet) : this(message)
        {
            this._mType = a_Objet.GetType().ToString();
            this._NomObjet = (a_Objet as dynamic).Name ?? "";
            this._IndexObjet = (a_Objet as dynamic).Index.ToString() ?? "";
        }

        public InputDataException(string message, object a_Objet,string champ) : this(message)
        {
            this._mType = a_Objet.GetType().ToString();
            this._NomObjet = (a_Objet as dynamic).Name ?? "";
            this._IndexObjet = (a_Objet as dynamic).Index.ToString() ?? "";
            // A null field name is stored as an empty string, so the field line still appears in
            // Message whenever this constructor was used.
            this._Champ = champ ?? "";
        }


        public InputDataException(string message, Exception innerException) : base(message, innerException)
        {
            _Message = message;
        }

        protected InputDataException(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }

        /// <summary>
        /// The text is built as a header, then the message, then an object section, a type section
        /// and a field line, each only when its fields were set. With the single-string constructor
        /// all details stay null, so only the header and message appear.
        /// </summary>
        public override string Message
        {
            get
            {
                StringBuilder message = new StringBuilder();
                message.Append("Erreur dans le jeu de données d'entrée: \n");
                message.Append(_Message + '\n');
                // Both object constructors set these two fields together, so the object section
                // appears whenever an object was passed.
                if (_NomObjet != null || _IndexObjet != null)
                {
                    message.Append("Objet responsable de l'erreur: \n");
                    message.Append("\t Id : " + _IndexObjet?.ToString() + "\n");
                    message.Append("\t Nom: " + _NomObjet + "\n");
                }
                if (_mType != null)
                {
                    message.Append("Type de l'objet responsable de l'erreur:\n");
                    message.Append('\t'+_mType+"\n");
                }
                if (_Champ !=null)
                {
                    message.Append("Champ devant être modifié: " + _Champ + '\n');
                }
                return message.ToString();
            }
        }
    }
}
