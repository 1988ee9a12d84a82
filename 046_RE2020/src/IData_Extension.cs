namespace RE2020
{
    /// <summary>
    /// Marks the input data of a Titre V module (extension); the pre-processing hands such data to the engine as it stands.
    /// </summary>
    public interface IData_Extension
    {
    }
}
