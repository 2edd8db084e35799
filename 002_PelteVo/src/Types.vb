' Types partagés par les modules et les fenêtres de PelteVo.

''' <summary>Langue de l'interface ; les noms sont comparés aux attributs lang ("fr", "en") des listes XML.</summary>
Public Enum langue
    fr
    en
End Enum

''' <summary>Modèle d'analyseur ; les noms sont comparés à la clé "type analyseur" de peltevo.ini.</summary>
Public Enum typeAnalyseur
    FEnX
    FEnX2
    NC
End Enum

''' <summary>Liaison avec l'analyseur, dans l'ordre de dossierUDs2023.fonctions.TypeConnection.</summary>
Public Enum typeConnection
    filaire
    WiFiDirecte
End Enum

Public Enum versionResult
    inferieur
    egal
    superieur
End Enum

Public Enum typeListeXML
    standard
    perso
End Enum

''' <summary>Catégories du catalogue : les noms sont ceux des éléments de database_unit.xml.</summary>
Public Enum categorieListeXML
    locaux
    elements
    substrats
    revetements
End Enum

Public Enum typeElement
    locaux
    elements
    substrats
    revetements
End Enum

Public Enum typesMesures
    mesuresXML
    mesuresIndexeesOrigine
    mesuresDirectesFormatFEX
    mesuresIndexeesFormatFEX
End Enum

''' <summary>Identité de l'analyseur lue dans info.txt ou config_unit.</summary>
Public Class modeleFenx
    Public modele As String
    Public numSerie As String
    Public versionCantor As String
    Public versionController As String
    Public versionMspServer As String
    Public versionMspFirmware As String
    Public valeurDeltaCorrectif As Double
    Public connexionType As typeConnection
End Class

''' <summary>Une mesure de poussières lue dans un fichier du dossier dust.</summary>
Public Class dustResult
    Public dateMesures As String
    Public concentration As Double
    Public sigma As Double
    Public resultat As String
End Class

Partial Module Module1
    ''' <summary>Dernière mesure d'un FEnX v1 telle que l'affichent les grilles.</summary>
    Public Structure mesureDuFenx
        Public erreur As Boolean
        Public teneur As Double
        Public sigma As Double
        Public [date] As String
    End Structure
End Module
