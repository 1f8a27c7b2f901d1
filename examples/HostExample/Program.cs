// Example host: does the part of the "SE Tool Addin" that loads a tool and asks for its details.
using System;
using VALRETIATool.VALRETIAToolInterfaces;

namespace HostExample
{
    internal static class Program
    {
        private static void Main(string[] args)
        {
            string culture = args.Length > 0 ? args[0] : "en-US";

            IPBUToolInfo info = new VALRETIA.SETool.MacroTool.VALRETIAToolInfo();
            info.GetLanguage();
            info.SetLanguage(culture);
            PrintToolInfo(info);
        }

        private static void PrintToolInfo(IPBUToolInfo info)
        {
            Console.WriteLine("Language:    " + info.GetLanguage());
            Console.WriteLine("Short name:  " + info.GetToolShortName());
            Console.WriteLine("Name:        " + info.GetToolName());
            Console.WriteLine("Description: " + info.GetToolDescription());
            Console.WriteLine("Index:       " + info.GetToolIndex());
            Console.WriteLine("Key:         " + info.GetToolKey());
            Console.WriteLine("SE version:  " + info.GetToolSEVersion());
        }
    }
}
