using System;

namespace T5_OBRIDEX_PKOM4_CLASSIC
{
    /// <summary>
    /// Exception pour les erreurs spécifiques à l'extension T5
    /// </summary>
    /// <since>RT2012-1.0.0.12</since>
    class T5Exception : Exception
    {
        /// <summary>
        /// <see cref="Exception.Exception(string)"/>
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public T5Exception(string ipMessage)
            : base("[T5_OBRIDEX_PKOM4_CLASSIC] " + ipMessage)
        {

        }
    }
}
