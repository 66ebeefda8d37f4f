' Stand-in for WMI (System.Management), loaded through MONO_PATH in place of Mono's. It answers
' the two queries PConf sends from this machine's own state: Win32_Printer from the installed
' printers' registry keys, Win32_NetworkAdapterConfiguration from the network interfaces.
Imports System.Collections
Imports System.Collections.Generic
Imports System.Net.NetworkInformation
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

Namespace System.Management

    Public Class ManagementBaseObject
        Friend ReadOnly Properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(propertyName As String) As Object
            Get
                Dim value As Object = Nothing
                If Not Properties.TryGetValue(propertyName, value) Then Throw New ManagementException("Not found")
                Return value
            End Get
        End Property
    End Class

    Public Class ManagementObject
        Inherits ManagementBaseObject
    End Class

    Public Class ManagementException
        Inherits Exception
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable, IDisposable
        Private ReadOnly Items As List(Of ManagementObject)

        Friend Sub New(items As List(Of ManagementObject))
            Me.Items = items
        End Sub

        Public Function GetEnumerator() As ManagementObjectEnumerator
            Return New ManagementObjectEnumerator(Items)
        End Function

        Private Function GetEnumeratorUntyped() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        Public Class ManagementObjectEnumerator
            Implements IEnumerator, IDisposable
            Private ReadOnly Items As List(Of ManagementObject)
            Private Index As Integer = -1

            Friend Sub New(items As List(Of ManagementObject))
                Me.Items = items
            End Sub

            Public ReadOnly Property Current As ManagementBaseObject
                Get
                    Return Items(Index)
                End Get
            End Property

            Private ReadOnly Property CurrentUntyped As Object Implements IEnumerator.Current
                Get
                    Return Current
                End Get
            End Property

            Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
                Index += 1
                Return Index < Items.Count
            End Function

            Public Sub Reset() Implements IEnumerator.Reset
                Index = -1
            End Sub

            Public Sub Dispose() Implements IDisposable.Dispose
            End Sub
        End Class
    End Class

    Public Class ManagementObjectSearcher
        Inherits ComponentModel.Component
        Private ReadOnly Query As String

        Public Sub New(queryString As String)
            Query = queryString
        End Sub

        Public Sub New(scope As String, queryString As String)
            Query = queryString
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            If Query.IndexOf("Win32_Printer", StringComparison.OrdinalIgnoreCase) >= 0 Then Return New ManagementObjectCollection(Printers())
            Dim match = Regex.Match(Query, "Win32_NetworkAdapterConfiguration\s+Where\s+Description\s*=\s*'((?:[^'\\]|\\.)*)'", RegexOptions.IgnoreCase)
            If match.Success Then Return New ManagementObjectCollection(Adapters(Regex.Unescape(match.Groups(1).Value)))
            Throw New ManagementException("Invalid query")
        End Function

        ''' <summary> One object per printer key, as Windows keeps the installed printers (its Name value holds the name's case). </summary>
        Private Shared Function Printers() As List(Of ManagementObject)
            Dim result As New List(Of ManagementObject)
            Dim device = TryCast(Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows NT\CurrentVersion\Windows", "Device", ""), String)
            Dim defaultName = If(device, "").Split(","c)(0)
            Using key = Registry.LocalMachine.OpenSubKey("SYSTEM\ControlSet001\Control\Print\Printers")
                If key Is Nothing Then Return result
                For Each name In key.GetSubKeyNames()
                    Using printer = key.OpenSubKey(name)
                        Dim item As New ManagementObject
                        item.Properties("Name") = printer.GetValue("Name", name)
                        item.Properties("PortName") = printer.GetValue("Port", "")
                        item.Properties("Default") = String.Equals(name, defaultName, StringComparison.OrdinalIgnoreCase)
                        item.Properties("WorkOffline") = (CInt(printer.GetValue("Attributes", 0)) And &H400) <> 0
                        result.Add(item)
                    End Using
                Next
            End Using
            Return result
        End Function

        ''' <summary> One object per network interface with that description. </summary>
        Private Shared Function Adapters(description As String) As List(Of ManagementObject)
            Dim result As New List(Of ManagementObject)
            For Each card In NetworkInterface.GetAllNetworkInterfaces()
                If card.Description = description Then
                    Dim item As New ManagementObject
                    item.Properties("Description") = card.Description
                    item.Properties("SettingID") = card.Id
                    ReloadKey("SYSTEM\CurrentControlSet\Services\Tcpip\Parameters\Interfaces\" & card.Id)
                    result.Add(item)
                End If
            Next
            Return result
        End Function

        ''' <summary>
        ''' WMI reports a card's live configuration. Mono's registry keeps a copy of each key per
        ''' process, so the card's copy is saved and dropped: the program's next reads then see what another
        ''' process (the netsh stand-in) recorded, as on Windows.
        ''' </summary>
        Private Shared Sub ReloadKey(path As String)
            Using key = Registry.LocalMachine.OpenSubKey(path)
                If key Is Nothing Then Return
                Dim handlerType = GetType(Registry).Assembly.GetType("Microsoft.Win32.KeyHandler")
                Dim flags = BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic
                Dim handler = handlerType.GetMethod("Lookup", flags).Invoke(Nothing, {key, False})
                handlerType.GetMethod("Flush", BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).Invoke(handler, Nothing)
                Dim dir = handlerType.GetField("Dir", BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).GetValue(handler)
                handlerType.GetMethod("Drop", flags, Nothing, {GetType(String)}, Nothing).Invoke(Nothing, {dir})
            End Using
        End Sub
    End Class

End Namespace
