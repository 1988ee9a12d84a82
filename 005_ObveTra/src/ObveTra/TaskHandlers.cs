namespace ObveTra
{
    /// <summary>
    /// Progress text of a background licence task
    /// </summary>
    internal delegate void taskMessageHandler(string message);

    /// <summary>
    /// A background licence task ended; the text is its result
    /// </summary>
    internal delegate void taskCompleteHandler(string message);

    /// <summary>
    /// A background licence task failed; the text is the error
    /// </summary>
    internal delegate void taskFailedHandler(string message);
}
