// Stand-in for plink.exe and putty.exe, the SSH clients (PuTTY) that PelteVo starts from its folder
// to run a command file on the analyser as root (-m script). It contacts nothing: it appends its
// command line and the script's text to <its name>.log beside it (plink.log, putty.log) and exits
// 0, or 1 when the script can't be read, as the real client does. Built as plink.exe, copied as
// putty.exe (002_PelteVo/src/PelteVo.vbproj).
using System;
using System.IO;
using System.Reflection;

static class Programme
{
    static int Main(string[] args)
    {
        string journal = Path.ChangeExtension(Assembly.GetEntryAssembly().Location, ".log");
        int i = Array.IndexOf(args, "-m");
        string script = i >= 0 && i + 1 < args.Length ? args[i + 1] : null;
        bool lu = script != null && File.Exists(script);
        File.AppendAllText(journal, string.Join(" ", args) + Environment.NewLine +
            (lu ? File.ReadAllText(script) : "script illisible : " + script + Environment.NewLine));
        return lu ? 0 : 1;
    }
}
