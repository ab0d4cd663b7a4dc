Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Strings of My/Resources.resx: the namespaces of the ABRASF schemas that the batch and query
    ''' documents are written in.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("AbrasfAppCoreAPI.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property SyraLorTiposComplexosSchemaUri() As String
            Get
                Return ResourceManager.GetString("SyraLorTiposComplexosSchemaUri")
            End Get
        End Property

        Friend ReadOnly Property SyraLorConsultarSituacaoLoteRPSSchemaUri() As String
            Get
                Return ResourceManager.GetString("SyraLorConsultarSituacaoLoteRPSSchemaUri")
            End Get
        End Property

        Friend ReadOnly Property SyraLorEnviarLoteRpsEnvioSchemaUri() As String
            Get
                Return ResourceManager.GetString("SyraLorEnviarLoteRpsEnvioSchemaUri")
            End Get
        End Property
    End Module
End Namespace
