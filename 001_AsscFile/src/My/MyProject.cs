using Microsoft.VisualBasic.ApplicationServices;
using Microsoft.VisualBasic.Devices;

namespace AsscFile.My
{
   // The My namespace that a VB project gets from its compiler: one Computer and one
   // Application object, as modMain uses them.
   internal static class MyProject
   {
      public static readonly Computer Computer = new Computer();
      public static readonly ConsoleApplicationBase Application = new ConsoleApplicationBase();
   }
}
