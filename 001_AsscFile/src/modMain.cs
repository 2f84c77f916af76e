/*
 * Registers a Windows file-type association from the command line. Main checks for three or four
 * arguments, makes sure the ending has a leading dot, derives a class key name from it and passes
 * everything to associateFile, which writes the keys under HKEY_CLASSES_ROOT.
 */
using System;
using System.Linq;
using Microsoft.Win32;
using Microsoft.VisualBasic;

namespace AsscFile
{
   static class modMain
   {
      /// <summary>
      /// Writes the ending's default value pointing to mainKey, then gives mainKey a description
      /// and an open command that passes the quoted file to appPath.
      /// </summary>
      public static void associateFile( string mainKey, string ext, string iconPath, string fileDescription, string appPath )
      {
         My.MyProject.Computer.Registry.ClassesRoot.CreateSubKey( ext ).SetValue( "", mainKey, RegistryValueKind.String );
         My.MyProject.Computer.Registry.ClassesRoot.CreateSubKey( mainKey ).SetValue( "", fileDescription, RegistryValueKind.String );
         My.MyProject.Computer.Registry.ClassesRoot.CreateSubKey( mainKey + @"\shell\open\command" ).SetValue( "", appPath + " \"%l\" ", RegistryValueKind.String );
         // The DefaultIcon key is only written when an icon path was given; ExpandString lets the
         // stored path contain environment variables.
         if ( iconPath != "" )
            My.MyProject.Computer.Registry.ClassesRoot.CreateSubKey( mainKey + @"\DefaultIcon" ).SetValue( "", iconPath, RegistryValueKind.ExpandString );
      }

      [STAThread]
      public static void Main()
      {
         try
         {
            string[] args = My.MyProject.Application.CommandLineArgs.ToArray();

            // Because | binds tighter than ||, this reads as null or (fewer than 3 or more than
            // 4), so only 3 or 4 arguments proceed.
            if ( args == null || args.Count() < 3 | args.Count() > 4 )
            {
               Console.WriteLine();
               Console.WriteLine( @"Syntax: AsscFile.exe <Ending> <Exec. Path> <Description> |<Icon Path>|" );
               Console.WriteLine();
               Console.WriteLine( @"<Ending>      : The file ending you want to associate" );
               Console.WriteLine( @"<Exec. Path>  : The path to the program you want to use to open the files" );
               Console.WriteLine( @"<Description> : The file type description" );
               Console.WriteLine( @"<Icon Path>   : (Optional) The path to the icon you want to show for the file" );
               return;
            }

            string ending = args[ 0 ];
            string execPath = args[ 1 ];
            string description = args[ 2 ];
            string iconPath = args.Count() == 4 ? args[ 3 ] : "";

            // Accepts either "txt" or ".txt" and stores ".txt" in both cases.
            if ( !ending.StartsWith( "." ) ) ending = "." + ending;

            // The class key is the ending without its dot, upper-cased: ".txt" has length 4, Right
            // keeps 3 characters, giving "TXT".
            associateFile( (Strings.Right( ending, ending.Length - 1 )).ToUpper(), ending, iconPath, description, execPath );

            Console.WriteLine();
            Console.WriteLine( @"Registry keys set successfully." );
         }
         catch (Exception ex)
         {
            Console.WriteLine();
            Console.WriteLine( @"Error: " + ex.Message );
            // Waits for a key press only on failure.
            Console.ReadKey();
         }
      }
   }
}
