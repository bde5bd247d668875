// Stand-in for CONSULTASIGEF.EXE, an outside program that fetches a parcel's three CSV files from
// the SIGEF service (neither can be had here). Part 002 starts it from XDRV\SIGEF\ with the parcel
// code as its argument, waits for it, then looks for <code>-informa.csv, <code>-vertices.csv and
// <code>-limites.csv beside it.
// The service is a local folder, named by the setting PASTASIGEF (appSettings in the EXE's .config;
// a relative path is taken from the EXE's folder), by default the folder PARCELAS beside the EXE.
// A parcel is the subfolder named by its code holding informa.csv, vertices.csv and limites.csv.
// A known code copies the three files beside the EXE; an unknown code writes nothing (exit code 1).
using System;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Reflection;

static class Program
{
    static readonly string[] tables = { "informa", "vertices", "limites" };

    static int Main(string[] args)
    {
        var code = args.Length > 0 ? args[0].Trim() : "";
        // The caller names the EXE with backslashes (XDRV + "SIGEF\CONSULTASIGEF.EXE").
        var exe = Assembly.GetEntryAssembly().Location.Replace('\\', Path.DirectorySeparatorChar);
        var here = Path.GetDirectoryName(exe);
        var service = Path.Combine(here, ConfigurationManager.AppSettings["PASTASIGEF"] ?? "PARCELAS");
        var parcel = Path.Combine(service, code);
        if (!tables.All(t => File.Exists(Path.Combine(parcel, t + ".csv"))))
        {
            Console.Error.WriteLine("CONSULTASIGEF: parcela nao encontrada: " + code);
            return 1;
        }
        foreach (var t in tables)
            File.Copy(Path.Combine(parcel, t + ".csv"), Path.Combine(here, code + "-" + t + ".csv"), true);
        Console.WriteLine("CONSULTASIGEF: " + code);
        return 0;
    }
}
