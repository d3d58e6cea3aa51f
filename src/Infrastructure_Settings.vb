' Exposes the FMS tree configuration as shared read-only properties, each reading one
' "RKVView.FMSTree." key through PropertyService on every access, so this class holds no state of
' its own. Two properties give base paths, five give subfolder names and two give folder name
' patterns, each passing its own fallback as the second argument.
Imports TORTERIO

Public Class Infrastructure_Settings

    Public Shared ReadOnly Property Setting_LiegRootPath As String
        Get
            Return PropertyService.Get(Of String)("RKVView.FMSTree.LiegRootPath", "")
        End Get
    End Property

    Public Shared ReadOnly Property Setting_RKVFolder As String
        Get
            Return PropertyService.Get(Of String)("RKVView.FMSTree.RKVFolder", "")
        End Get
    End Property
    ''' <summary>
    ''' Unterordner
    ''' </summary>
    Public Shared ReadOnly Property Setting_FOLDER_PLANARCHIV As String
        Get
            ' The fallback matches the key's suffix, as it does for the four subfolder properties
            ' below, so without configuration those literal folder names are used.
            Return PropertyService.Get(Of String)("RKVView.FMSTree.FOLDER_PLANARCHIV", "PLANARCHIV")
        End Get
    End Property
    ''' <summary>
    ''' Unterordner
    ''' </summary>
    Public Shared ReadOnly Property Setting_FOLDER_SCANPLAENE As String
        Get
            Return PropertyService.Get(Of String)("RKVView.FMSTree.FOLDER_SCANPLAENE", "SCANPLAENE")
        End Get
    End Property
    ''' <summary>
    ''' Unterordner
    ''' </summary>
    Public Shared ReadOnly Property Setting_FOLDER_PROJEKTSPLAENE As String
        Get
            Return PropertyService.Get(Of String)("RKVView.FMSTree.FOLDER_PROJEKTSPLAENE", "PROJEKTSPLAENE")
        End Get
    End Property
    ''' <summary>
    ''' Unterordner
    ''' </summary>
    Public Shared ReadOnly Property Setting_FOLDER_BESTANDSPLAENE As String
        Get
            Return PropertyService.Get(Of String)("RKVView.FMSTree.FOLDER_BESTANDSPLAENE", "BESTANDSPLAENE")
        End Get
    End Property
    ''' <summary>
    ''' Unterordner
    ''' </summary>
    Public Shared ReadOnly Property Setting_FOLDER_BRANDSCHUTZPLAENE As String
        Get
            Return PropertyService.Get(Of String)("RKVView.FMSTree.FOLDER_BRANDSCHUTZPLAENE", "BRANDSCHUTZPLAENE")
        End Get
    End Property

    ''' <summary>
    ''' Returned as a raw string: this class neither checks nor interprets the pattern, so its
    ''' matching rules belong to the callers.
    ''' </summary>
    Public Shared ReadOnly Property Setting_PATTERN_LIEGID_FOLDER As String
        Get
            Return PropertyService.Get(Of String)("RKVView.FMSTree.PATTERN_LIEGID_FOLDER", "??????_*")
        End Get
    End Property

    Public Shared ReadOnly Property Setting_PATTERN_OBJID_FOLDER As String
        Get
            ' This default differs from the LIEGID pattern by the extra "_###" segment after the
            ' first six characters.
            Return PropertyService.Get(Of String)("RKVView.FMSTree.PATTERN_OBJID_FOLDER", "??????_###_*")
        End Get
    End Property
End Class
