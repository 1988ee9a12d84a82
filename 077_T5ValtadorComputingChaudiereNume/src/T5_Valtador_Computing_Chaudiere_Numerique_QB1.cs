using RentaRo;
using RT2012.Extensions;
using System;
using System.ComponentModel.Composition;
using System.Xml.Serialization;

namespace T5_Valtador_Computing_Chaudiere_Numerique_QB1
{
    /// <summary>
    /// The DataType metadata must match the full name of the data class so the host pairs this
    /// engine with that data.
    /// </summary>
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "T5_Valtador_Computing_Chaudiere_Numerique_QB1.T5_Valtador_Computing_Chaudiere_Numerique_QB1_Data")]
    internal class T5_Valtador_Computing_Chaudiere_Numerique_QB1 : Moteur_Object_Base, IMoteur_Generateur_Extension, IMoteur_Service_ECS
    {
        #region Constructeur - Destructeur
        public T5_Valtador_Computing_Chaudiere_Numerique_QB1() : base()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
        }

        ~T5_Valtador_Computing_Chaudiere_Numerique_QB1()
        {
            Q_Cef_Ecs = null;
        }
        #endregion Constructeur - Destructeur

        #region IMoteur_Generateur_Extension a rajouter

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<Int32> T_simul { get; set; }

        /// <summary>
        /// Null if Data is some other type, and every member that reads pData would then throw.
        /// </summary>
        private T5_Valtador_Computing_Chaudiere_Numerique_QB1_Data pData => Data as T5_Valtador_Computing_Chaudiere_Numerique_QB1_Data;
        public double Phi_Vc_Gen { get { return Phi_vc; } }

        public double Q_fou { get; private set;}

        public NORBEMEX_Data_Generateur Data { get; set; }

        public RT_Types_Energies Id_En_Gen { get { return RT_Types_Energies.Electricite; } }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return pData.Id_Fou_Gen; } }

        public double Qrest { get; private set; }

        public double Waux_Pro { get; private set; }

        public double Pmax { get; private set; }

        public double Q_cons { get; private set; }

        public double Taux_Charge { get; private set; }

        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }
        public double Phi_vc { get; private set; }

        public double Phi_Rejet { get { return 0.0; } }

        public double Qprelec { get { return 0.0; } }

        #endregion IMoteur_Generateur_Extension a rajouter

        #region IMoteur_Generateur_Ecs_Extension a rajouter

        public int IdEcs_Seul { get; set; }

        public double R_fonctecs { get; set; }

        public Double Pn_Gen_Ecs { get; set; }

        #endregion IMoteur_Generateur_Ecs_Extension a rajouter

        #region IFonctionnement_Generateur_Interface

        // T_amb_Gen est fourni equipement par equipement 
        public double Theta_amb { get; set; }

        #endregion IFonctionnement_Generateur_Interface


        #region IMoteur_Extension

        public void Initialise()
        {
            // Must run before Run_Ecs, since Index and Name are copied from pData only here.
            m_Id = pData.Index;
            m_Name = pData.Name;
        }

        public void Termine(object sender, EventArgs e)
        {
        }

        public void Init_OnNewHour(object sender, EventArgs e)
        {
            // Reset every hour so values from the previous hour never carry over when Run_Ecs is
            // not called or aQreq is zero.
            Q_fou = 0.0;
            Qrest = 0.0;
            Waux_Pro = 0.0;
            Taux_Charge = 0.0;
            Phi_vc = 0.0;
            Q_Cef_Ecs.Clear();
        }

        #endregion IMoteur_Generateur_Extension


        #region IMoteur_Generateur_Ecs_Extension

        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {

            //Pnom_chaudiere  : Puissance thermique nominale d'une chaudiere numerique
            //Rdim            : Nombre de radiateurs numeriques identiques
            //Theta_max_Pmax   : Temperature de la source aval maximale pour fournir Pnom_chaudiere
            //Theta_max       : Temperature de la source aval maximale de fonctionnement de la chaudiere numerique QB-1
            //Alpha_Pfou      : Coefficient directeur de la fonction de perte de puissance en fonction de Theta_Aval
            //Beta_Pfou       : Ordonnee a l origine de la fonction de perte de puissance en fonction de Theta_Aval
            //Paux_chaudiere   ! Puissance des auxiliaires dedices a une chaudiere numerique

            Pn_Gen_Ecs = 0;
            // Three bands of downstream temperature: full power up to Theta_max_Pmax, a linear
            // fall up to Theta_max, zero above. Example: 3 kW, Rdim 2 and 40 °C below the
            // threshold give 6000 W.
            if (aTheta_aval <= pData.Theta_max_Pmax)
            {
                // Fonction de fourniture de la puissance maximal d'une chaudiere numerique QB-1
                //  - Hypothèse, la puissance max est constante et égale à la puissance nominale
                // Puissance utile max de la chaudiere
                Pn_Gen_Ecs = pData.Pnom_chaudiere * pData.Rdim * 1000;
            }
            else if (pData.Theta_max_Pmax < aTheta_aval && aTheta_aval <= pData.Theta_max)
            {
                // Fonction de fourniture de la puissance maximale d'une chaudiere numerique QB-1
                //  - Hypothèse, la puissance max décroit avec la température aval de manière linéaire
                // Puissance utile max de la chaudiere
                Pn_Gen_Ecs = ((pData.Alpha_Pfou * aTheta_aval) + pData.Beta_Pfou) * pData.Rdim;

            }
            else
            {
                // Above Theta_max the boiler gives nothing and the whole demand is left in Qrest.
                Pn_Gen_Ecs = 0;
            }


            // Delivered heat is capped by available power over the one-hour step, e.g. 8000 Wh
            // asked with 6000 W available gives 6000 Wh and a Qrest of 2000 Wh.
            Q_fou = Math.Min(aQreq, Pn_Gen_Ecs * aRat_puiDispo);                   //Q_fou  [Wh] ! Puissance fournie par la chaudiere a  l heure de calcul
            Qrest = aQreq - Q_fou;               //Qrest  [Wh] ! Quantite de chaleur restante non couverte - Energie manquante

            // Conso de chauffage de la chaudiere à rejet thermique
            Q_Cef_Ecs[Id_En_Gen] = 0.0;

            // Auxiliaries count for the whole hour whenever there is any demand, even if
            // Pn_Gen_Ecs is zero and nothing is delivered.
            if (aQreq > 0)
            {
                //Calcul de la puissance des auxiliaires
                //  - Hypothèse, la puissance des auxiliaires est constante et égale à paux_chaudiere
                Waux_Pro = pData.Paux_chaudiere;
            }
            return Q_fou;
        }
        #endregion IMoteur_Generateur_Ecs_Extension


    }
}
