namespace RT2012.Extensions
{
    /// <summary>
    /// Marks mechanical ventilation data described by part I of the method (double flow units).
    /// </summary>
    public interface IRT_Data_Ventil_Meca_Partie_I
    {
    }
}
