// ReSharper disable CheckNamespace
namespace RT2012.Entree.Bat
{
    /// <summary>
    /// Common base of the solarised and non-solarised buffer-space classes; its protected
    /// constructor lets only subclasses be created.
    /// </summary>
    public abstract class RT_Data_Espace_Tampon : RT_Data_Objet_Base, RT2012.Extensions.EspaceTampon.IRT_Data_Espace_Tampon
    {
        #region Constructeur

        protected RT_Data_Espace_Tampon()
            : base()
        {
        }

        #endregion
    }
}
