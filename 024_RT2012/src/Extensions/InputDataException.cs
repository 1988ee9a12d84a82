/*
 * Signals a problem in the input data set. It keeps the caller's message and, when given an
 * object, that object's runtime type name, its Name and its Index as text, plus an optional field
 * name. The overridden Message joins these into a multi-line French report. The object-taking
 * constructors chain to the message-only one first, so the message is stored before the object's
 * members are read through dynamic binding, which needs Name and Index to exist on the object at
 * runtime.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Linq;
using System.Runtime.Serialization;
using System.Text;

namespace RT2012.Extensions
{
    [Serializable()]
    public class InputDataException : System.Exception
    {
        private readonly string _Message;
        private readonly string _NomObjet;
        private readonly object _IndexObjet;
        private readonly string _mType;
        private readonly string _Champ;

        public InputDataException()
        {
        }

        public InputDataException(string message)
            : base(message)
        {
            _Message = message;
        }

        public InputDataException(string message, object a_Objet)
            : this(message)
        {
                        // Because the cast is to dynamic, an object lacking a Name or Index member
                        // fails with a runtime binder error here rather than at compile time.
                        _mType = ((dynamic)a_Objet).GetType().ToString();

                        _NomObjet = ((dynamic)a_Objet).Name ?? "";

                        _IndexObjet = ((dynamic)a_Objet).Index.ToString() ?? "";
        }

        public InputDataException(string message, object a_Objet, string champ):this(message)
        {
                        _mType = ((dynamic)a_Objet).GetType().ToString();

                        _NomObjet = ((dynamic)a_Objet).Name ?? "";

                        _IndexObjet = ((dynamic)a_Objet).Index.ToString() ?? "";

            _Champ = champ ?? "";
        }

        public InputDataException(string message, System.Exception innerException)
           : base(message, innerException)
        {
            _Message = message;
        }

        protected InputDataException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {
        }

        public override String Message
        {
            get
            {
                StringBuilder str = new StringBuilder();
                str.Append("Erreur dans le jeu de données d'entrée: \n");
                str.Append(_Message + "\n");
                // Both fields are set only by the object-taking constructors, so messages built
                // from the message-only constructors skip this block and the type block.
                if (_NomObjet != null || _IndexObjet != null)
                {
                    str.Append("Objet responsable de l'erreur: \n");
                    str.Append("\t Id : " + _IndexObjet + "\n");
                    str.Append("\t Nom: " + _NomObjet + "\n");
                }
                if (_mType != null)
                {
                    str.Append("Type de l'objet responsable de l'erreur:\n");
                    str.Append("\t" + _mType + "\n");
                }

                // _Champ is non-null only after the three-argument constructor, which turns a null
                // champ into an empty string, so this line still appears in that case.
                if (_Champ != null)
                    str.Append("Champ devant être modifié: " + _Champ + "\n");


                return str.ToString();
            }
        }
    }
}
