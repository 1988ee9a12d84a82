namespace SolnoRo
{
    /// <summary>
    /// Which jobs the viewer lists: none, all, those with a given tag, or those with a given name.
    /// </summary>
    public enum ViewType
    {
        None,
        All,
        ByTag,
        ByName
    }
}
