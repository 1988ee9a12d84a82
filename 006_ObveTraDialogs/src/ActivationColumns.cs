namespace ObveTraDialogs
{
    /// <summary>
    /// Columns of the activation code grid, in their order
    /// </summary>
    internal enum ActivationColumns { Deactivate, Code, Modules }
}
