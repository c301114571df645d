Imports System.IO

''' <summary>
''' The controllers' data: ControllerData.xml beside the program (or the file the environment
''' variable TALMEBEX_CONTROLLER_DATA names). It is read again whenever the file changes.
''' </summary>
Friend Module ControllerData

    ''' <summary>
    ''' _path, _stamp and _document together record which file was loaded and when it was last
    ''' written. Root compares them on every call.
    ''' </summary>
    Private _path As String
    Private _stamp As Date
    Private _document As XDocument

    ''' <summary>
    ''' Under a lock on the module type, Root loads the file again when nothing is loaded yet, when
    ''' the path has changed, or when the file's last write time differs. Every caller gets the root
    ''' of the one shared document.
    ''' </summary>
    Friend Function Root() As XElement
        SyncLock GetType(ControllerData)
            Dim path As String = DataPath()
            Dim stamp As Date = File.GetLastWriteTimeUtc(path)
            If _document Is Nothing OrElse path <> _path OrElse stamp <> _stamp Then
                ' _path and _stamp are set only after a load succeeds. If Load throws, the old
                ' values stay, and the next call tries again.
                _document = XDocument.Load(path)
                _path = path
                _stamp = stamp
            End If
            Return _document.Root
        End SyncLock
    End Function

    ''' <summary>
    ''' An environment variable that is set but empty is ignored. A set value is returned without
    ''' checking that the file exists. The assembly's folder is the last choice.
    ''' </summary>
    Private Function DataPath() As String
        Dim configured As String = Environment.GetEnvironmentVariable("TALMEBEX_CONTROLLER_DATA")
        If Not String.IsNullOrEmpty(configured) Then Return configured
        Dim beside As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ControllerData.xml")
        If File.Exists(beside) Then Return beside
        Return Path.Combine(Path.GetDirectoryName(GetType(ControllerData).Assembly.Location), "ControllerData.xml")
    End Function

    ''' <summary>
    ''' Returns Nothing for a missing attribute, so callers can tell an absent value from an empty
    ''' one.
    ''' </summary>
    Friend Function Text(ByVal element As XElement, ByVal name As String) As String
        Dim attribute As XAttribute = element.Attribute(name)
        Return If(attribute Is Nothing, Nothing, attribute.Value)
    End Function

    ''' <summary>
    ''' Only "true", in any case, gives True. "1", "yes" or a missing attribute give False.
    ''' </summary>
    Friend Function Flag(ByVal element As XElement, ByVal name As String) As Boolean
        Return String.Equals(Text(element, name), "true", StringComparison.OrdinalIgnoreCase)
    End Function

End Module
