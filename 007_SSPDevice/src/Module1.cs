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
    /// Set once the typed printer lookup is available; UtilsDLL.Is_Printer checks a printer type only when it is set.
    /// </summary>
    internal static readonly object lz = new object();
}
