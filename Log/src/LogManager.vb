' Keeps a log of send records in one binary-serialized LogManager saved as log.bin in the
' application folder. Callers get an instance from GetLog, which returns an empty log if the file
' is missing or unreadable, then call add and finally Salvar to write the whole object back.
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary

<Serializable()> _
Public Class LogManager

    Private Shared filePath As String = My.Application.Info.DirectoryPath & "\log.bin"
    Public Items As List(Of ItemLog)

    ''' <summary>
    ''' The constructor is private, so outside code can only get an instance through GetLog.
    ''' </summary>
    Private Sub New()
        Items = New List(Of ItemLog)
    End Sub

    Public Sub Salvar()
        ' FileMode.Create replaces any earlier log.bin with the current state.
        Dim fs As New FileStream(filePath, FileMode.Create)
        Dim formatador As New BinaryFormatter
        formatador.Serialize(fs, Me)
        fs.Close()
    End Sub

    Public Sub add(ByVal item As ItemLog)
        ' At exactly 30 entries the oldest one (index 0) is dropped first, so the count goes 30,
        ' 29, 30.
        If Items.Count = 30 Then
            Items.RemoveAt(0)
        End If

        Items.Add(item)
        item.DataEnvio = Now
    End Sub

    Public Shared Function GetLog() As LogManager
        Dim envios As LogManager

        If System.IO.File.Exists(LogManager.filePath) Then
            Dim fs As New FileStream(LogManager.filePath, FileMode.Open)
            Dim formatador As New BinaryFormatter
            ' The binder lets only the listed log types be built, and any other type throws.
            formatador.Binder = New TiposPermitidosBinder
            Try
                envios = formatador.Deserialize(fs)
            Catch ex As Exception
                ' Corrupt content or a rejected type gives an empty log, and the old file stays
                ' until Salvar overwrites it.
                envios = New LogManager
            End Try
            fs.Close()
        Else
            envios = New LogManager
        End If

        Return envios
    End Function


    Private NotInheritable Class TiposPermitidosBinder
        Inherits SerializationBinder

        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            Dim tipo As Type = Type.GetType(typeName & ", " & assemblyName)
            If tipo Is GetType(LogManager) OrElse tipo Is GetType(ItemLog) OrElse tipo Is GetType(List(Of ItemLog)) OrElse tipo Is GetType(ItemLog()) OrElse tipo Is GetType(String()) Then
                Return tipo
            End If
            Throw New SerializationException("Tipo não permitido no log: " & typeName)
        End Function
    End Class


    <Serializable()>
    Public Class ItemLog
        Public Arquivo() As String
        Public Xml As String
        Public Municipio As String
        Public DataEnvio As Date
        Public Protocolo As String
    End Class

End Class
