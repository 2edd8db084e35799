Imports System.Runtime.InteropServices

''' <summary>
''' Wraps the ANSI kernel32 profile functions. Every public method joins the file name to
''' chemin_file, or to the application directory when chemin_file is empty. If that file is missing,
''' it is created empty before the API call.
''' </summary>
Public Class ComINI

#Region "DLL Kernel32 pour traitement fichier INI"

    ''' <summary>
    ''' The explicit "A" entry points with ExactSpelling keep the called function in step with
    ''' CharSet.Ansi, so every string is marshalled as ANSI.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True,
      EntryPoint:="GetPrivateProfileSectionA", ExactSpelling:=True, _
      CharSet:=CharSet.Ansi)>
    Private Shared Function GetPrivateProfileSection(ByVal lpAppName As String, ByVal lpReturnedBuffer As IntPtr, ByVal nSize As Int32, ByVal lpFileName As String) As Int32
    End Function
    ''' <summary>
    ''' Fills the buffer with section names, each ending in a null, and a second null after the last
    ''' one.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True,
       EntryPoint:="GetPrivateProfileSectionNamesA", ExactSpelling:=True, _
       CharSet:=CharSet.Ansi)>
    Private Shared Function GetPrivateProfileSectionNames(ByVal lpszReturnBuffer As IntPtr, ByVal nSize As Int32, ByVal lpFileName As String) As Int32
    End Function


    <DllImport("kernel32.dll", SetLastError:=True,
    EntryPoint:="GetPrivateProfileStringA", ExactSpelling:=True, _
    CharSet:=CharSet.Ansi)>
    Private Shared Function GetPrivateProfileString(ByVal lpApplicationName As String, _
     ByVal lpKeyName As String, _
     ByVal lpDefault As String, _
     ByVal lpReturnedBuffer As IntPtr, _
     ByVal nSize As Int32, _
     ByVal lpFileName As String) As Int32
    End Function
    ''' <summary>
    ''' The lpString passed here replaces every key of the section at once. It is a null-separated
    ''' list of key=value lines.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True,
  EntryPoint:="WritePrivateProfileSectionA", ExactSpelling:=True, _
  CharSet:=CharSet.Ansi)>
    Private Shared Function WritePrivateProfileSection(ByVal lpAppName As String, _
ByVal lpString As String, _
ByVal lpFileName As String) As Int32
    End Function
    <DllImport("kernel32.dll", SetLastError:=True,
       EntryPoint:="WritePrivateProfileStringA", ExactSpelling:=True, _
       CharSet:=CharSet.Ansi)>
    Private Shared Function WritePrivateProfileString(ByVal lpApplicationName As String, _
     ByVal lpKeyName As String, _
     ByVal lpString As String, _
     ByVal lpFileName As String) As Int32
    End Function

#End Region

    ''' <summary>
    ''' Indique si une section determinee existe dans le fichier INI ou non
    ''' </summary>
    ''' <param name="File">Fichier INI comportant la section voulue</param>
    ''' <param name="Section">Section a rechercher</param>
    ''' <param name="chemin_file">Chemin ou se trouve le file,</param>
    ''' <remarks> Si chemin_file est vide, on prend le chemin par defaut de l'application</remarks>
    Public Function ExisteSection(ByVal File As String, ByVal Section As String, Optional ByVal chemin_file As String = "") As Boolean
        Dim Buffer As IntPtr
        Dim chemin As String
        chemin = My.Application.Info.DirectoryPath
        If chemin_file <> "" Then
            chemin = chemin_file
        End If
        File = chemin & "\" & File
        ' Dir returns an empty string when no file matches, so only a missing file is created.
        ' OpenMode.Output on an existing file would empty it.
        If Dir(File) = "" Then
            FileOpen(1, File, OpenMode.Output)
            FileClose(1)
        End If
        Buffer = Marshal.StringToHGlobalAnsi(New String(vbNullChar, 1024))
        ' The API returns the number of characters copied. A section that exists but holds no keys
        ' also gives 0, so it is reported as absent.
        Dim Retour As Int32 = GetPrivateProfileSection(Section, Buffer, 1024, File)
        Marshal.FreeHGlobal(Buffer)
        Return Retour <> 0
    End Function

    ''' <summary>
    ''' Retourne l'ensemble des sections presentes dans un fichier INI determine
    ''' </summary>
    ''' <param name="File">Fichier a traiter</param>
    ''' <param name="chemin_file">Chemin de'u se trouve le file</param>
    ''' <remarks>Renvoie une liste de chaines</remarks>
    Public Function GetAllSections(ByVal File As String, Optional ByVal chemin_file As String = "") As Collection
        Dim Buffer As IntPtr
        Dim Retour As Int32
        Dim Resultat As String
        Dim Collect As Collection
        Dim i As Int32
        Dim Chaine As String
        Dim chemin As String
        chemin = My.Application.Info.DirectoryPath
        If chemin_file <> "" Then
            chemin = chemin_file
        End If
        File = chemin & "\" & File
        If Dir(File) = "" Then
            FileOpen(1, File, OpenMode.Output)
            FileClose(1)
        End If
        Buffer = Marshal.StringToHGlobalAnsi(New String(vbNullChar, 1024))
        ' Retour does not count the final null. A list longer than the 1024-character buffer comes
        ' back truncated.
        Retour = GetPrivateProfileSectionNames(Buffer, 1024, File)
        ' Passing the length keeps the embedded nulls. Without it the string would stop at the
        ' first section name.
        Resultat = Marshal.PtrToStringAnsi(Buffer, Retour)
        Marshal.FreeHGlobal(Buffer)
        Collect = New Collection
        Chaine = ""
        ' Each name ends in a null, so splitting on nulls gives one entry per name. For example,
        ' "a\0b\0\0" gives Retour = 4 and the entries "a" and "b". An empty file gives Retour = 0
        ' and an empty collection.
        For i = 0 To Len(Resultat) - 1
            If Resultat(i) = vbNullChar Then
                Call Collect.Add(Chaine)
                Chaine = ""
            Else
                Chaine = Chaine & Resultat(i)
            End If
        Next
        GetAllSections = Collect
        Collect = Nothing
    End Function

    ''' <summary>
    ''' Retourne l'ensemble des Cles associees a une section dans un fichier INI determine
    ''' </summary>
    ''' <param name="File">Fichier a traiter</param>
    ''' <param name="Section">Section concernant les cles associees a retourner</param>
    ''' <param name="chemin_file">Chemin ou se trouve le file</param>
    ''' <remarks>Renvoie une liste de chaines</remarks>
    Public Function GetSectionCles(ByVal File As String, ByVal Section As String, Optional ByVal chemin_file As String = "") As Collection
        Dim Buffer As IntPtr
        Dim Retour As Int32
        Dim Resultat As String
        Dim Collect As Collection
        Dim i As Int32
        Dim Chaine As String
        Dim chemin As String
        chemin = My.Application.Info.DirectoryPath
        If chemin_file <> "" Then
            chemin = chemin_file
        End If
        File = chemin & "\" & File
        If Dir(File) = "" Then
            FileOpen(1, File, OpenMode.Output)
            FileClose(1)
        End If
        Buffer = Marshal.StringToHGlobalAnsi(New String(vbNullChar, 1024))
        ' This returns whole "key=value" lines, so each entry holds the key and its value, not the
        ' key name alone.
        Retour = GetPrivateProfileSection(Section, Buffer, 1024, File)
        Resultat = Marshal.PtrToStringAnsi(Buffer, Retour)
        Marshal.FreeHGlobal(Buffer)
        Collect = New Collection
        Chaine = ""
        For i = 0 To Len(Resultat) - 1
            If Resultat(i) = vbNullChar Then
                Call Collect.Add(Chaine)
                Chaine = ""
            Else
                Chaine = Chaine & Resultat(i)
            End If
        Next
        GetSectionCles = Collect
        Collect = Nothing
    End Function

    ''' <summary>
    ''' Retourne le contenu d'une cle associee a une section et un fichier INI
    ''' </summary>
    ''' <param name="File">Nom du fichier comportant la cle a traiter</param>
    ''' <param name="Section">Nom de la section concernant la cle a traiter</param>
    ''' <param name="Cle">Nom de la Cle concernant la cle a traiter</param>
    ''' <param name="CleDefaut">Valeur par defaut retournee en cas d'absence de valeur pour la cle demmandee</param>
    ''' <param name="chemin_file">Chemin de'u se trouve le file</param>
    Public Function GetCle(ByVal File As String, _
    ByVal Section As String, _
    ByVal Cle As String, _
    ByVal CleDefaut As String, Optional ByVal chemin_file As String = "") As String
        Dim Buffer As IntPtr
        Dim Retour As Int32
        Dim Resultat As String
        Dim chemin As String
        chemin = My.Application.Info.DirectoryPath
        If chemin_file <> "" Then
            chemin = chemin_file
        End If
        File = chemin & "\" & File
        If Dir(File) = "" Then
            FileOpen(1, File, OpenMode.Output)
            FileClose(1)
        End If
        Buffer = Marshal.StringToHGlobalAnsi(New String(vbNullChar, 1024))
        ' Only 255 characters of the 1024-character buffer are offered, so longer values are cut
        ' to 254 characters. The empty default lets the next check tell that nothing was found.
        Retour = GetPrivateProfileString(Section, Cle, "", Buffer, 255, File)
        Resultat = Marshal.PtrToStringAnsi(Buffer, Retour)
        Marshal.FreeHGlobal(Buffer)
        ' A key that is present but empty and a key that is missing both return CleDefaut.
        If (Resultat = String.Empty) Then Resultat = CleDefaut
        Return Resultat
    End Function

    ''' <summary>
    ''' pour modifier les cles du fichier distotablet.ini(le nom du fichier peut changer si utilisation ini-disto)
    ''' </summary>
    ''' <param name="Section">Nom de la section concernant la cle a traiter</param>
    ''' <param name="Cle">Nom de la Cle concernant la cle a traiter</param>
    ''' <param name="Valeur">Valeur inscrite dans la Cle</param>
    ''' <param name="chemin_file">Chemin de'u se trouve le file</param>
    Public Function SetCleDisto(ByVal Section As String, _
     ByVal Cle As String, _
     ByVal Valeur As String, _
     Optional ByVal chemin_file As String = "") As Boolean
        Dim Buffer As IntPtr
        Dim Retour As Int32
        Dim Resultat As String
        Dim chemin As String
        ' distotablet.ini in the resolved directory always holds the "utilisation à distance"
        ' switch, even when the value itself goes to another file.
        Dim file As String = "distotablet.ini"
        chemin = chemin_file
        If chemin = "" Then
            chemin = My.Application.Info.DirectoryPath
        End If
        If Dir(chemin & "\" & file) = "" Then
            FileOpen(1, chemin & "\" & file, OpenMode.Output)
            FileClose(1)
        End If
        Buffer = Marshal.StringToHGlobalAnsi(New String(vbNullChar, 1024))
        ' Only an exact "OUI" turns on remote use. A missing key reads as "NON".
        Retour = GetPrivateProfileString("options", "utilisation à distance", "NON", Buffer, 255, chemin & "\" & file)
        Resultat = Marshal.PtrToStringAnsi(Buffer, Retour)
        Marshal.FreeHGlobal(Buffer)
        If Resultat = "OUI" Then
            ' In remote mode the value goes to the per-user profile named by
            ' nomDuProfilIniDistoUtilise, in the same directory.
            file = chemin & "\" & nomDuProfilIniDistoUtilise(chemin)
        Else
            file = chemin & "\distotablet.ini"
        End If
        If file = chemin & "\" Then
            file = chemin & "\distotablet.ini"
        End If
        ' WritePrivateProfileString returns nonzero on success. If the section or key does not
        ' exist, it adds it.
        Return WritePrivateProfileString(Section, Cle, Valeur, file) <> 0
    End Function

    ''' <summary>
    ''' Retourne le contenu d'une cle associee a une section et un fichier INI
    ''' </summary>
    ''' <param name="Section">Nom de la section concernant la cle a traiter</param>
    ''' <param name="Cle">Nom de la Cle concernant la cle a traiter</param>
    ''' <param name="CleDefaut">Valeur par defaut retournee en cas d'absence de valeur pour la cle demmandee</param>
    ''' <param name="chemin_file">Chemin de'u se trouve le file</param>
    Public Function GetCleDisto(ByVal Section As String, _
    ByVal Cle As String, _
    ByVal CleDefaut As String, _
    Optional ByVal chemin_file As String = "") As String
        Dim Buffer As IntPtr
        Dim Retour As Int32
        Dim Resultat As String
        Dim chemin As String
        Dim file As String = "distotablet.ini"
        chemin = chemin_file
        If chemin = "" Then
            chemin = My.Application.Info.DirectoryPath
        End If
        If Dir(chemin & "\" & file) = "" Then
            FileOpen(1, chemin & "\" & file, OpenMode.Output)
            FileClose(1)
        End If
        Buffer = Marshal.StringToHGlobalAnsi(New String(vbNullChar, 1024))
        ' This follows the same file choice as SetCleDisto, so a value written there is read back
        ' from the same file.
        Retour = GetPrivateProfileString("options", "utilisation à distance", "NON", Buffer, 255, chemin & "\" & file)
        Resultat = Marshal.PtrToStringAnsi(Buffer, Retour)
        Marshal.FreeHGlobal(Buffer)
        If Resultat = "OUI" Then
            file = chemin & "\" & nomDuProfilIniDistoUtilise(chemin)
        Else
            file = chemin & "\distotablet.ini"
        End If
        If file = chemin & "\" Then
            file = chemin & "\distotablet.ini"
        End If
        Buffer = Marshal.StringToHGlobalAnsi(New String(vbNullChar, 1024))
        Retour = GetPrivateProfileString(Section, Cle, "", Buffer, 255, file)
        Resultat = Marshal.PtrToStringAnsi(Buffer, Retour)
        Marshal.FreeHGlobal(Buffer)
        ' Empty and missing values both give CleDefaut, as in GetCle.
        If (Resultat = String.Empty) Then Resultat = CleDefaut
        Return Resultat
    End Function

    ''' <summary>
    ''' Returns the profile file name read from NOM_DU_INI_&lt;user name&gt;.txt, or "" when remote
    ''' use is off, the text file is missing, or reading it fails.
    ''' </summary>
    Private Function nomDuProfilIniDistoUtilise(ByVal cheminIniDisto As String) As String
        Dim Buffer As IntPtr
        Dim Retour As Int32
        Dim Resultat As String
        Dim chemin As String
        chemin = cheminIniDisto
        Buffer = Marshal.StringToHGlobalAnsi(New String(vbNullChar, 1024))
        Retour = GetPrivateProfileString("options", "utilisation à distance", "NON", Buffer, 255, chemin & "\" & "distotablet.ini")
        Resultat = Marshal.PtrToStringAnsi(Buffer, Retour)
        Marshal.FreeHGlobal(Buffer)
        If Resultat = "OUI" Then
            ''estce qu'il y a un fichier nom_du_ini_utilisateur.txt
            Dim out As New Outils
            Dim monUsername As String = out.GetUserName()
            Dim leContenuDuBloc As String
            ' Any read or parsing error is caught and returns "", so the caller never sees an
            ' exception from here.
            Try
                If Dir(chemin & "\NOM_DU_INI_" & monUsername & ".txt") <> "" Then
                    ''lire le fichier et recuperer le nom de l'ini
                    leContenuDuBloc = My.Computer.FileSystem.ReadAllText(chemin & "\NOM_DU_INI_" & monUsername & ".txt")
                    ' Keeps the text up to and including the first ".ini". For example,
                    ' "profil_a.ini\r\n" gives "profil_a.ini", which drops the trailing line
                    ' break.
                    If leContenuDuBloc.IndexOf(".ini") < 0 Then Return ""
                    leContenuDuBloc = leContenuDuBloc.Substring(0, leContenuDuBloc.IndexOf(".ini") + 4)
                    Return (leContenuDuBloc)
                Else
                    Return ""
                End If
            Catch ex As Exception
                Return ""
            End Try
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Modifie le contenu d'une section determinee associee a un fichier INI determine
    ''' </summary>
    ''' <param name="File">Nom du fichier comportant la Section a traiter</param>
    ''' <param name="Section">Section a traiter</param>
    ''' <param name="Valeur">Valeur par defaut retournee en cas d'absence de valeur pour l'element demmande</param>
    ''' <param name="chemin_file">Chemin de'u se trouve le file</param>
    Public Function SetSection(ByVal File As String, _
    ByVal Section As String, _
    ByVal Valeur As String, Optional ByVal chemin_file As String = "") As Boolean
        Dim chemin As String
        chemin = My.Application.Info.DirectoryPath
        If chemin_file <> "" Then
            chemin = chemin_file
        End If
        File = chemin & "\" & File
        If Dir(File) = "" Then
            FileOpen(1, File, OpenMode.Output)
            FileClose(1)
        End If

        ' Every existing key of the section is replaced by the lines in Valeur. Keys not listed in
        ' Valeur are lost.
        Return WritePrivateProfileSection(Section, Valeur, File) <> 0
    End Function

    ''' <summary>
    ''' Modifie le contenu d'une cle associee a une section determinee dans un fichier INI determine
    ''' </summary>
    ''' <param name="File">Nom du fichier comportant la Section a traiter</param>
    ''' <param name="Section">Section a traiter</param>
    ''' <param name="Cle">Cle a traiter</param>
    ''' <param name="Valeur">Valeur par defaut retournee en cas d'absence de valeur pour la cle demmandee</param>
    ''' <param name="chemin_file">Chemin de'u se trouve le file</param>
    Public Function SetCle(ByVal File As String, _
  ByVal Section As String, _
  ByVal Cle As String, _
  ByVal Valeur As String, Optional ByVal chemin_file As String = "") As Boolean
        Dim chemin As String
        chemin = My.Application.Info.DirectoryPath
        If chemin_file <> "" Then
            chemin = chemin_file
        End If
        File = chemin & "\" & File
        If Dir(File) = "" Then
            FileOpen(1, File, OpenMode.Output)
            FileClose(1)
        End If
        Return WritePrivateProfileString(Section, Cle, Valeur, File) <> 0
    End Function

    ''' <summary>
    ''' supprimer une section dans un fichier INI determine
    ''' </summary>
    ''' <param name="File">Nom du fichier comportant la Section a traiter</param>
    ''' <param name="Section">Section a traiter</param>
    ''' <param name="chemin_file">Chemin de'u se trouve le file</param>
    Public Function DelSection(ByVal File As String, _
     ByVal Section As String, Optional ByVal chemin_file As String = "") As Boolean
        Dim chemin As String
        chemin = My.Application.Info.DirectoryPath
        If chemin_file <> "" Then
            chemin = chemin_file
        End If
        File = chemin & "\" & File
        If Dir(File) = "" Then
            FileOpen(1, File, OpenMode.Output)
            FileClose(1)
        End If
        ' A null key name removes the whole section, header included.
        Return WritePrivateProfileString(Section, Nothing, Nothing, File) <> 0
    End Function

    ''' <summary>
    ''' Supprimer une cle dans un fichier INI determine
    ''' </summary>
    ''' <param name="File">Nom du fichier comportant la Section a traiter</param>
    ''' <param name="Section">Section a traiter</param>
    ''' <param name="Cle">Cle a suprimmer</param>
    ''' <param name="chemin_file">Chemin de'u se trouve le file</param>
    Public Function DelCle(ByVal File As String, _
     ByVal Section As String, _
     ByVal Cle As String, Optional ByVal chemin_file As String = "") As Boolean
        Dim chemin As String
        chemin = My.Application.Info.DirectoryPath
        If chemin_file <> "" Then
            chemin = chemin_file
        End If
        File = chemin & "\" & File
        If Dir(File) = "" Then
            FileOpen(1, File, OpenMode.Output)
            FileClose(1)
        End If
        ' A null value removes the key line, so GetCle then returns CleDefaut for
        ' this key.
        Return WritePrivateProfileString(Section, Cle, Nothing, File) <> 0
    End Function

End Class
