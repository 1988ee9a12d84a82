using System;

namespace RE2020.Core.Engine
{
	/// <summary>
	/// Classe pamères d'un générateur gaz.
	/// </summary>
	abstract class COMETH_Generateur_Thermodynamique_MonoPoste : COMETH_Generateur, IMoteur_Generateur_Thermodynamique
	{

		#region attributs prives  
		/// <summary>Description des températures amont</summary>
		protected int m_Id_Source_Amont;

		/// <summary>Description des températures amont</summary>
		protected RT_Id_Fl_Amont m_Id_Fl_Amont;

		/// <summary>Nombre de temperature amont lu dans la base</summary>
		protected int m_Nb_Theta_Amont_Lu;

		/// <summary>Valeurs des temperatures amont</summary>
		public double[] m_Val_Theta_Amont;

		/// <summary>Valeurs des temperatures aval</summary>
		protected double[] m_Val_Theta_Aval;

		/// <summary>Source amont du générateur.</summary>
		protected IMoteur_Source_Amont mSourceAmont;

		/// <summary>Temperature amont.</summary>
		protected double m_Theta_amont;

		/// <summary>Puissance auxiliaire amont.</summary>
		protected double m_Waux_Am;

		/// <summary>Indice de Temperature amont bornant.</summary>
		protected int m_I_Theta_Am_1;

		/// <summary>Indice de Temperature amont bornant.</summary>
		protected int m_I_Theta_Am_2;

		/// <summary>Temperature amont bornant.</summary>
		protected double m_Theta_Am_1;

		/// <summary>Temperature amont bornant.</summary>
		protected double m_Theta_Am_2;

		/// <summary>Nombre de temperature amont qui content (apres interpolation).</summary>
		private int m_Nb_Theta_Amont;

		/// <summary>Coefficients d'interpolation entre les temperatures amont.</summary>
		protected double m_CTheta_Am;

		/// <summary>Temperature aval bornant.</summary>
		protected double m_Theta_Av_1;

		/// <summary>Temperature aval bornant.</summary>
		protected double m_Theta_Av_2;

		/// <summary>Nombre de temperature aval qui content.</summary>
		private int m_Nb_Theta_Aval;

		/// <summary>Indice de Temperature aval bornant.</summary>
		protected int m_I_Theta_Av_1;

		/// <summary>Indice de Temperature aval bornant.</summary>
		protected int m_I_Theta_Av_2;

		/// <summary>Coefficients d'interpolation entre les temperatures aval.</summary>
		protected double m_CTheta_Av;

		/// <summary>
		/// Id du Fonctionnement en génération d'Eau chaude sanitaire
		/// </summary>
		public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

		#endregion attributs prives

		#region constructeur / destructeur
		/// <summary>
		/// Constructeur
		/// </summary>
		/// <param name="aGenerateur"></param>
		/// <param name="aData_Sortie_Generateur"></param>
		/// <param name="aPos_Gen"></param>
		/// <param name="aId_raccord_gnr"></param>
		public COMETH_Generateur_Thermodynamique_MonoPoste(COMETH_Data_Generateur_Thermodynamique_MonoPoste aGenerateur, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int aId_raccord_gnr) :
			base(aGenerateur, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
		{
			// Runs after the base constructor, so the base class is fully built before the
			// temperature tables are read.
			Copy(aGenerateur);
		}
		#endregion constructeur / destructeur

		#region methodes de copies
		/// <summary>
		/// Copiage du générateur
		/// </summary>
		/// <param name="aGenerateur">Générateur</param>
		private void Copy(COMETH_Data_Generateur_Thermodynamique_MonoPoste aGenerateur)
		{
			m_Nb_Theta_Aval = aGenerateur.Nb_Temp_Aval;
			m_Id_Source_Amont = aGenerateur.Id_Source_Amont;
			m_Id_Fl_Amont = aGenerateur.Id_Fl_Amont;
			m_Nb_Theta_Amont_Lu = aGenerateur.Nb_Temp_Amont;
			// Both arrays are stored by reference, not copied, so they are shared with the data
			// object.
			m_Val_Theta_Amont = aGenerateur.Val_Temp_Amont;
			m_Val_Theta_Aval = aGenerateur.Val_Temp_Aval;
			// The working count of upstream temperatures starts equal to the count read from the
			// data. Nothing in this class changes it afterwards.
			m_Nb_Theta_Amont = m_Nb_Theta_Amont_Lu;
			Id_Saisonnier_ECS = aGenerateur.Id_Saisonnier_ECS;
		}
		#endregion methodes de copies

		#region accesseurs/mutateurs
		/// <summary>
		/// Description des temperatures amont
		/// </summary>
		public int Id_Source_Amont
		{
			get { return m_Id_Source_Amont; }
			set { m_Id_Source_Amont = value; }
		}

		/// <summary>
		/// Description des conditions amont
		/// </summary>
		public RT_Id_Fl_Amont Id_Fl_Amont
		{
			get { return m_Id_Fl_Amont; }
			set { m_Id_Fl_Amont = value; }
		}

		/// <summary>
		/// Nombre temperature amont.lu
		/// </summary>
		public int Nb_Temp_Amont
		{
			get { return m_Nb_Theta_Amont_Lu; }
			set { m_Nb_Theta_Amont_Lu = value; }
		}

		/// <summary>
		/// Matrice des temperatures amont
		/// </summary>
		public double[] Val_Temp_Amont
		{
			get { return m_Val_Theta_Amont; }
			set { m_Val_Theta_Amont = value; }
		}

		/// <summary>
		/// Propriete
		/// </summary>
		public virtual double Theta_amont
		{
			get { return m_Theta_amont; }
			set { m_Theta_amont = value; }
		}

		/// <summary>
		/// Propriete
		/// </summary>
		public double Waux_Am
		{
			get { return m_Waux_Am; }
			set { m_Waux_Am = value; }
		}

		/// <summary>
		/// Propriete
		/// </summary>
		public virtual double Phi_Rejet
		{
			get { return m_Phi_Rejet; }
			set { m_Phi_Rejet = value; }
		}

		/// <summary>Source amont du générateur</summary>
		public IMoteur_Source_Amont Source_Amont
		{
			get { return mSourceAmont; }
			set { mSourceAmont = value; }
		}
		#endregion accesseurs/mutateurs

		#region methodes de surcharge

		/// <summary>
		/// Initialisation des variables utilisees dans le calcul
		/// </summary>
		protected override void COMETH_Generateur_OnNewHour(object sender, EventArgs e)
		{
			// The base reset runs first, then the upstream auxiliary power and the rejet are
			// cleared so no value carries over from the previous hour.
			base.COMETH_Generateur_OnNewHour(sender, e);
			m_Waux_Am = 0;
			m_Phi_Rejet = 0;
		}
		#endregion methodes de surcharge


		/// <summary>
		/// Finds the 1-based indices and bounds bracketing m_Theta_amont in m_Val_Theta_Amont,
		/// which must be ascending and hold at least one value. Callers subtract 1 before indexing
		/// a matrix.
		/// </summary>
		protected void Calcul_Theta_Amont()
		{
			// Below the table, both indices point at the first column and the bounds are (theta,
			// first value), so the coefficient is 0. With a table {7, 20} and theta 2 the result
			// is 0, and the first column is used as is.
			if (m_Theta_amont < m_Val_Theta_Amont[0])
			{
				m_I_Theta_Am_1 = 1;
				m_I_Theta_Am_2 = 1;
				m_Theta_Am_1 = m_Theta_amont;
				m_Theta_Am_2 = m_Val_Theta_Amont[0];
			}
			else if (m_Theta_amont > m_Val_Theta_Amont[m_Nb_Theta_Amont - 1])
			{
				m_I_Theta_Am_1 = m_Nb_Theta_Amont;
				m_I_Theta_Am_2 = m_Nb_Theta_Amont;
				m_Theta_Am_1 = m_Val_Theta_Amont[m_Nb_Theta_Amont - 1];
				m_Theta_Am_2 = m_Theta_amont;
			}
			else if (m_Nb_Theta_Amont == 1)
			{
				m_I_Theta_Am_1 = 1;
				m_I_Theta_Am_2 = 1;
			}
			else
			{
				// Takes the first value greater than or equal to theta. With {7, 10, 20} and theta
				// 12 this gives indices 2 and 3 and bounds 10 and 20.
				for (int i = 2; i <= m_Nb_Theta_Amont; i++)
				{
					if (m_Theta_amont <= m_Val_Theta_Amont[i - 1])
					{
						m_I_Theta_Am_1 = i - 1;
						m_I_Theta_Am_2 = i;
						m_Theta_Am_1 = m_Val_Theta_Amont[m_I_Theta_Am_1 - 1];
						m_Theta_Am_2 = m_Val_Theta_Amont[m_I_Theta_Am_2 - 1];
						break;
					}
				}
			}
		}

		/// <summary>
		/// Same search as Calcul_Theta_Amont, applied to the downstream table and the given
		/// temperature.
		/// </summary>
		protected void Calcul_Theta_Aval(double aTheta_aval)
		{
			if (aTheta_aval < m_Val_Theta_Aval[0])
			{
				m_I_Theta_Av_1 = 1;
				m_I_Theta_Av_2 = 1;
				m_Theta_Av_1 = aTheta_aval;
				m_Theta_Av_2 = m_Val_Theta_Aval[0];
			}
			else if (aTheta_aval > m_Val_Theta_Aval[m_Nb_Theta_Aval - 1])
			{
				m_I_Theta_Av_1 = m_Nb_Theta_Aval;
				m_I_Theta_Av_2 = m_Nb_Theta_Aval;
				m_Theta_Av_1 = m_Val_Theta_Aval[m_Nb_Theta_Aval - 1];
				m_Theta_Av_2 = aTheta_aval;
			}
			else if (m_Nb_Theta_Aval == 1)
			{
				m_I_Theta_Av_1 = 1;
				m_I_Theta_Av_2 = 1;
			}
			else
			{
				for (int i = 2; i <= m_Nb_Theta_Aval; i++)
				{
					if (aTheta_aval <= m_Val_Theta_Aval[i - 1])
					{
						m_I_Theta_Av_1 = i - 1;
						m_I_Theta_Av_2 = i;
						m_Theta_Av_1 = m_Val_Theta_Aval[m_I_Theta_Av_1 - 1];
						m_Theta_Av_2 = m_Val_Theta_Aval[m_I_Theta_Av_2 - 1];
						break;
					}
				}
			}
		}

		/// <summary>
		/// Coefficients lie in [0, 1] relative to the lower bound. Equal bounds give 0 to avoid
		/// 0/0. Example: bounds 10 and 20 with theta 12 give 0.2.
		/// </summary>
		protected virtual void Calcul_Coefficients_interpolation(double aTheta_aval)
		{
			if (m_Theta_Am_2 == m_Theta_Am_1)
			{
				m_CTheta_Am = 0;
			}
			else
			{
				m_CTheta_Am = (m_Theta_amont - m_Theta_Am_1) / (m_Theta_Am_2 - m_Theta_Am_1);
			}

			if (m_Theta_Av_2 == m_Theta_Av_1)
			{
				m_CTheta_Av = 0;
			}
			else
			{
				m_CTheta_Av = (aTheta_aval - m_Theta_Av_1) / (m_Theta_Av_2 - m_Theta_Av_1);
			}
		}
	}
}
