// Brought from 046_RE2020 (Core/Exceptions/CoreCompositionException.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Text;

namespace COMETH
{
    /// <summary>
    /// Input-data error whose Message appends the offending object's id, name and type, plus the
    /// field to change, whenever these are given.
    /// </summary>
    public class CoreCompositionException:Exception
    {
        private readonly string m_message;
        private readonly string m_nom_objet;
        private readonly string m_index_objet;
        private readonly string m_type;
        private readonly string m_champ;

        /// <summary>
        /// Constructeur simple, ne prend en compte que le message d'erreur
        /// </summary>
        /// <param name="message"></param>
        public CoreCompositionException(string message) : base(message)
        {
            // Kept separately because the overridden Message is rebuilt from this field.
            m_message = message;
        }
        /// <summary>
        /// Constructeur complet, prend en compte desinformations supplémentaires.
        /// </summary>
        /// <param name="message"></param>
        /// <param name="a_Objet"></param>
        public CoreCompositionException(string message, COMETH_Data_Objet_Base a_Objet)
            : this(message)
        {
            // a_Objet must not be null, since its type, Name and Index are read at once.
            m_type = a_Objet.GetType().ToString();
            m_nom_objet = a_Objet.Name;
            m_index_objet = a_Objet.Index.ToString();
        }
        /// <summary>
        /// Constructeur simple, ne prend en compte que le message d'erreur ainle nom de classe de l'objet responsable de l'erreur  
        /// </summary>
        /// <param name="message"></param>
        /// <param name="a_Objet"></param>
        public CoreCompositionException(string message, COMETH_Data_Base_Collection<COMETH_Data_Objet_Base> a_Objet)
            : this(message)
        {
            // A collection has no name or index, so Message shows only the type line for it.
            m_type = a_Objet.GetType().ToString();
        }
        /// <summary>
        /// Constructeur simple, ne prend en compte que le message d'erreur
        /// </summary>
        /// <param name="message"></param>
        public CoreCompositionException(string message, COMETH_Data_Objet_Base a_Objet, string champ)
            : this(message)
        {
            m_type = a_Objet.GetType().ToString();
            m_nom_objet = a_Objet.Name;
            m_index_objet = a_Objet.Index.ToString();
            // A null champ leaves the field line out of Message.
            m_champ = champ;
        }
        /// <summary>
        /// Constructeur simple, ne prend en compte que le message d'erreur
        /// </summary>
        /// <param name="message"></param>
        public CoreCompositionException(string message, COMETH_Data_Base_Collection<COMETH_Data_Objet_Base> a_Objet, string champ)
            : this(message)
        {
            m_type = a_Objet.GetType().ToString();
            m_champ = champ;
        }

        /// <summary>
        /// Surcharge de la propriété Message, afin de rajouter desinformations au message d'erreur
        /// </summary>
        public override string Message
        {
            get
            {   //Création du StringBuilder
                // Rebuilt on every read. Sections appear only for non-null fields, so the
                // message-only constructor yields just the header and the message.
                StringBuilder message_erreur = new StringBuilder();
                //Ajout du message de l'etypes d'exception
                message_erreur.Append("Erreur dans le jeu de données d'entrée: \n");
                //Ajout du message d'erreur lance au constructeur
                message_erreur.Append(m_message + "\n");
                //Ajout des infos relatives à l'objet ayant généré l'erreur
                if (m_nom_objet != null || m_index_objet != null)
                {
                    // Reached when either the name or the index is set. A missing one prints as an
                    // empty value.
                    message_erreur.Append("Objet responsable de l'erreur: \n");
                    message_erreur.Append("\t Id : " + m_index_objet + "\n");
                    message_erreur.Append("\t Nom: " + m_nom_objet + "\n");
                }
                //Ajout du type de l'objet ayant généré l'erreur
                if (m_type != null) { message_erreur.Append("Type de l'objet responsable de l'erreur:\n"); message_erreur.Append("\t" + m_type + "\n"); }
                //Ajout du champ devant etre modifié
                if (m_champ != null) { message_erreur.Append("Champ devant être modifié: " + m_champ + "\n"); }
                //Retourne le message d'erreur complet    
                return message_erreur.ToString();
            }
        }
    }
}
