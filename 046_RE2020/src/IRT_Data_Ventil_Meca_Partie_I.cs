namespace RE2020
{
    /// <summary>
    /// Marks the ventilation input data described in part I of the method.
    /// </summary>
    public interface IRT_Data_Ventil_Meca_Partie_I
    {
    }
}
