/*
 * Runs an RT_Facade calculation on the input XML file and writes the result as XML to the output
 * path; if any exception is thrown, its message goes to RT2012.err in the working directory.
 */
using System;
using System.IO;

namespace RunRT2012
{
	class Program
	{
		static void Main(string[] args)
		{
			// Any argument count other than two prints usage and exits without reading or writing
			// files.
			if (args.Length != 2)
			{
				Console.WriteLine("Usage: RunRT2012 <inputfile> <outputfile>");
				return;
			}
			processXMLFile(args[0],args[1]);
		}
		private static void processXMLFile(string inFilepath, string outFilepath)
		{
			try
			{
	            RT2012.RT_Facade facade = new RT2012.RT_Facade();
	            RT2012.Sortie.RT_Data_Sortie_Projet output = facade.Run_From_XMLFile(inFilepath);
	            output.Write_XMLFile_From_Path(outFilepath);				
			}
			catch (Exception ex)
			{	
				// Passing false overwrites any earlier RT2012.err, so the file holds only the
				// latest error, and nothing is printed to the console.
				StreamWriter file1 = new StreamWriter("RT2012.err", false, System.Text.Encoding.Unicode);
				file1.WriteLine(ex.Message);
				file1.Close();
			}
		}
	}
}
