namespace DLLComs;

using System;

internal static class Module1
{
   /// <summary>
   /// Milliseconds from a fixed start, as SendRawData's wait counts them.
   /// </summary>
   public static int clock()
   {
      return Environment.TickCount;
   }
}
