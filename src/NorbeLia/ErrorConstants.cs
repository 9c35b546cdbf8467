namespace NorbeLia
{
    /// <summary>
    /// Error codes that the TCP, UDP and Daemon components pass to their Error events.
    /// </summary>
    public enum ErrorConstants
    {
    }
}
