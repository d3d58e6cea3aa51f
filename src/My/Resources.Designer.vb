Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    '''   Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("GarlaRen.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property
        
        Friend ReadOnly Property FMS_Baum() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FMS_Baum"), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property IFCViewer() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("IFCViewer"), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Hinzufuegen_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Hinzufuegen_32"), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Löschen_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Löschen_32"), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property refresh_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("refresh_32"), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property delete() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("delete"), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Refresh() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Refresh"), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property msgInfoAnsichten() As String
            Get
                Return ResourceManager.GetString("msgInfoAnsichten")
            End Get
        End Property
        
        Friend ReadOnly Property msgInfoSchnitte() As String
            Get
                Return ResourceManager.GetString("msgInfoSchnitte")
            End Get
        End Property
        
        Friend ReadOnly Property msgInfoAussenanlageplan() As String
            Get
                Return ResourceManager.GetString("msgInfoAussenanlageplan")
            End Get
        End Property
        
        Friend ReadOnly Property msgInfoPlan() As String
            Get
                Return ResourceManager.GetString("msgInfoPlan")
            End Get
        End Property
        
        Friend ReadOnly Property msgInfoLiegObj() As String
            Get
                Return ResourceManager.GetString("msgInfoLiegObj")
            End Get
        End Property
        
        Friend ReadOnly Property msgInfoOrg() As String
            Get
                Return ResourceManager.GetString("msgInfoOrg")
            End Get
        End Property
    End Module
End Namespace
