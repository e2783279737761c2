' Stand-in for the JV-Link data control (AxJVDTLabLib.AxJVLink), which cannot be had here.
' It serves the records of plain text files in a data folder, as ../shared/jvdata-layout.md
' describes: the folder named by JVLINK_DATA, else jvdata under the working directory.
Namespace AxJVDTLabLib
    Public Class AxJVLink
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        ' The folder picked in JVSetUIProperties, for the rest of this run.
        Private pickedFolder As String

        Private initialized As Boolean
        Private opened As Boolean
        Private pending As New Queue(Of String)
        Private reader As StreamReader
        Private currentName As String

        Public Sub New()
            ' Invisible at run time, as the real control is.
            Visible = False
        End Sub

        Public Property OcxState As AxHost.State

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Private Function DataFolder() As String
            If pickedFolder IsNot Nothing Then Return pickedFolder
            Dim folder As String = Environment.GetEnvironmentVariable("JVLINK_DATA")
            If String.IsNullOrEmpty(folder) Then folder = Path.Combine(Environment.CurrentDirectory, "jvdata")
            Return folder
        End Function

        Public Function JVInit(ByVal sid As String) As Integer
            initialized = True
            Return 0
        End Function

        ''' <summary>Lets the user pick the data folder: 0 when picked, -100 when cancelled.</summary>
        Public Function JVSetUIProperties() As Integer
            Using dialog As New FolderBrowserDialog()
                dialog.SelectedPath = DataFolder()
                If dialog.ShowDialog() <> DialogResult.OK Then Return -100
                pickedFolder = dialog.SelectedPath
            End Using
            Return 0
        End Function

        ''' <summary>Serves every file whose name starts with dataspec, in name order.</summary>
        Public Function JVOpen(ByVal dataspec As String, ByVal fromtime As String, ByVal [option] As Integer, ByRef readcount As Long, ByRef downloadcount As Long, ByRef lastfiletimestamp As String) As Integer
            readcount = OpenFiles(dataspec)
            downloadcount = 0
            Return 0
        End Function

        ''' <summary>Serves every file whose name starts with dataspec and key; -1 when there is none.</summary>
        Public Function JVRTOpen(ByVal dataspec As String, ByVal key As String) As Integer
            If OpenFiles(dataspec & key) = 0 Then Return -1
            Return 0
        End Function

        Private Function OpenFiles(ByVal prefix As String) As Integer
            JVClose()
            Dim names As New List(Of String)
            If Directory.Exists(DataFolder()) Then
                For Each file As String In Directory.GetFiles(DataFolder())
                    If Path.GetFileName(file).StartsWith(prefix, StringComparison.Ordinal) Then names.Add(file)
                Next
            End If
            names.Sort(StringComparer.Ordinal)
            pending = New Queue(Of String)(names)
            opened = True
            Return names.Count
        End Function

        ''' <summary>
        ''' Puts the next record in buff and the file's bare name in filename and returns the
        ''' record's length; -1 once between two files, 0 after the last record.
        ''' </summary>
        Public Function JVRead(ByRef buff As String, ByVal size As Integer, ByRef filename As String) As Integer
            If Not initialized Then Return -201
            If Not opened Then Return -203
            Do
                If reader Is Nothing Then
                    If pending.Count = 0 Then Return 0
                    Dim file As String = pending.Dequeue()
                    reader = New StreamReader(file, System.Text.Encoding.UTF8)
                    currentName = Path.GetFileName(file)
                End If
                Dim line As String = reader.ReadLine()
                If line Is Nothing Then
                    reader.Dispose()
                    reader = Nothing
                    If pending.Count > 0 Then Return -1
                ElseIf line.Length > 0 Then
                    buff = line
                    filename = currentName
                    Return line.Length
                End If
            Loop
        End Function

        ''' <summary>Skips the rest of the current file.</summary>
        Public Function JVSkip() As Integer
            If reader IsNot Nothing Then reader.ReadToEnd()
            Return 0
        End Function

        Public Function JVClose() As Integer
            If reader IsNot Nothing Then reader.Dispose()
            reader = Nothing
            pending.Clear()
            opened = False
            Return 0
        End Function
    End Class
End Namespace
