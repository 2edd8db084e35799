// Stand-in for the WinSCP .NET assembly (WinSCPnet.dll): the SFTP session to the analyser, with only
// the members 006 fonctions.cs calls. It contacts nothing: the analyser's file system is the local
// folder named by the environment variable PELTEVO_ANALYSEUR (remote /data/x maps to
// $PELTEVO_ANALYSEUR/data/x). Unset or missing folder = analyser not connected: Open throws.
using System;
using System.Collections.Generic;
using System.IO;

namespace WinSCP
{
    public enum Protocol { Sftp }
    public enum TransferMode { Binary }

    public sealed class SessionOptions
    {
        public Protocol Protocol { get; set; }
        public string HostName { get; set; }
        public int PortNumber { get; set; }
        public string UserName { get; set; }
        public string Password { get; set; }
        public string SshHostKeyFingerprint { get; set; }
    }

    public sealed class TransferOptions
    {
        public TransferMode TransferMode { get; set; }
    }

    public sealed class RemoteFileInfo
    {
        public string Name { get; internal set; }
        public DateTime LastWriteTime { get; internal set; }
    }

    public sealed class RemoteDirectoryInfo
    {
        public List<RemoteFileInfo> Files { get; } = new List<RemoteFileInfo>();
    }

    public sealed class TransferOperationResult
    {
        internal Exception Erreur;
        public bool IsSuccess { get { return Erreur == null; } }
        public void Check() { if (Erreur != null) throw Erreur; }
    }

    public sealed class Session : IDisposable
    {
        private string racine;
        public bool Opened { get; private set; }

        /// <summary>
        /// Only HostName and PortNumber are used, and only in the error text. No credentials or
        /// host key are checked, and a failure throws IOException where WinSCP throws
        /// SessionRemoteException.
        /// </summary>
        public void Open(SessionOptions options)
        {
            if (Opened) throw new InvalidOperationException("Session is already opened");
            string dossier = Environment.GetEnvironmentVariable("PELTEVO_ANALYSEUR");
            if (string.IsNullOrEmpty(dossier) || !Directory.Exists(dossier))
                throw new IOException("Connection failed: no analyser at " + options.HostName + ":" + options.PortNumber);
            racine = dossier;
            Opened = true;
        }

        public void Abort() { Opened = false; }
        public void Dispose() { Opened = false; }

        // Remote path -> local path in the analyser's folder.
        private string Local(string distant)
        {
            if (!Opened) throw new InvalidOperationException("Session is not opened");
            return Path.Combine(racine, distant.TrimStart('/'));
        }

        public RemoteDirectoryInfo ListDirectory(string path)
        {
            DirectoryInfo dir = new DirectoryInfo(Local(path));
            RemoteDirectoryInfo info = new RemoteDirectoryInfo();
            info.Files.Add(new RemoteFileInfo { Name = ".", LastWriteTime = dir.LastWriteTime });
            info.Files.Add(new RemoteFileInfo { Name = "..", LastWriteTime = dir.Parent.LastWriteTime });
            foreach (FileSystemInfo f in dir.GetFileSystemInfos())
                info.Files.Add(new RemoteFileInfo { Name = f.Name, LastWriteTime = f.LastWriteTime });
            return info;
        }

        public bool FileExists(string path)
        {
            string l = Local(path);
            return File.Exists(l) || Directory.Exists(l);
        }

        public void CreateDirectory(string path)
        {
            string l = Local(path);
            if (File.Exists(l) || Directory.Exists(l)) throw new IOException("Cannot create remote directory '" + path + "': it exists");
            Directory.CreateDirectory(l);
        }

        // A folder is removed with its content; otherwise the name may be a mask (*, ?) of files.
        public void RemoveFiles(string path)
        {
            string l = Local(path);
            if (Directory.Exists(l)) Directory.Delete(l, true);
            else if (Directory.Exists(Path.GetDirectoryName(l)))
                foreach (string f in Directory.GetFiles(Path.GetDirectoryName(l), Path.GetFileName(l)))
                    File.Delete(f);
        }

        public void MoveFile(string sourcePath, string targetPath)
        {
            string de = Local(sourcePath), vers = Local(targetPath);
            if (File.Exists(vers)) File.Delete(vers);
            File.Move(de, vers);
        }

        /// <summary>
        /// The options are ignored and the remote path must name a single file. Wildcard masks,
        /// which WinSCP accepts, make the copy fail here.
        /// </summary>
        public TransferOperationResult GetFiles(string remotePath, string localPath, bool remove, TransferOptions options)
        {
            return Copie(Local(remotePath), localPath, remove);
        }

        public TransferOperationResult PutFiles(string localPath, string remotePath, bool remove, TransferOptions options)
        {
            return Copie(localPath, Local(remotePath), remove);
        }

        private static TransferOperationResult Copie(string de, string vers, bool remove)
        {
            TransferOperationResult r = new TransferOperationResult();
            try
            {
                if (vers.EndsWith("/") || vers.EndsWith("\\")) vers += Path.GetFileName(de);
                File.Copy(de, vers, true);
                if (remove) File.Delete(de);
            }
            catch (Exception e) { r.Erreur = e; }
            return r;
        }
    }
}
