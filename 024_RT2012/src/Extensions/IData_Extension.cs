namespace RT2012.Extensions
{
    /// <summary>
    /// Marks a data class that a plug-in (extension) assembly exports; the category interfaces
    /// below add the data contract of their equipment.
    /// </summary>
    public interface IData_Extension
    {
    }
}
