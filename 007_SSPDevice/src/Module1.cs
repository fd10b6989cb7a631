using System;

/// <summary>
/// Helpers that the device classes call unqualified.
/// </summary>
internal static class Module1
{
    /// <summary>
    /// Milliseconds from a fixed start, as the download waits count them.
    /// </summary>
    internal static int clock()
    {
        return Environment.TickCount;
    }

    /// <summary>
    /// UtilsDLL.Is_Printer matches a printer type only while this is set; it always is.
    /// </summary>
    internal static readonly object lz = new object();
}
