' Holds the user's settings as public fields, sets culture-based defaults in the constructor, and
' reads and writes them as XML with XmlSerializer. Load returns a fresh default instance whenever
' the file is missing or cannot be read. Save rewrites the whole file from the current field
' values, so callers change fields and then call Save. RaceRecord is a separate plain holder for
' one result.
Imports System.Xml.Serialization
Imports System.Globalization
Imports System.IO

<Serializable>
Public Class AppConfig
    Public StartKey As Keys = Keys.Space
    Public StopKey As Keys = Keys.Z
    Public TentouKey As Keys = Keys.Enter
    Public DQKey As Keys = Keys.M
    Public P1AddKey As Keys = Keys.Q
    Public P1CancelKey As Keys = Keys.A
    Public P2AddKey As Keys = Keys.W
    Public P2CancelKey As Keys = Keys.S
    Public SplitKey As Keys = Keys.X
    Public ShowRealTime As Boolean = True
    Public IsBestPhraseEnabled As Boolean = True
    Public SEEnabled As Boolean = True
    Public ShowOnStopOnly As Boolean = True
    Public SpeakMode As Integer = 1
    Public DisplayTimeSec As Decimal = 10
    Public ChataTimeSec As Decimal = 10
    Public MeasureModeIndex As Integer = 0
    Public DisplayPhrase As String
    Public SpeakPhrase As String
    Public DQPhrase As String
    Public FlyingPhrase As String
    Public DefPhrase As String
    Public DefTime As String
    Public EffectFontName As String
    Public EffectFontSize As Single = 12
    Public EffectFontStyle As FontStyle = FontStyle.Bold
    ''' <summary>
    ''' Colors are kept as ARGB integers, not Color values, because XmlSerializer cannot write
    ''' Color's read-only properties; convert them back with Color.FromArgb.
    ''' </summary>
    Public EffectFontColor As Integer = Color.Pink.ToArgb()
    Public UseBestSettingForDQ As Boolean = False
    Public DQFontName As String
    Public DQFontSize As Single = 24
    Public DQFontStyle As FontStyle = FontStyle.Bold
    Public DQFontColor As Integer = Color.Red.ToArgb()
    Public FlyingFontName As String
    Public FlyingFontSize As Single = 24
    Public FlyingFontStyle As FontStyle = FontStyle.Bold
    Public FlyingFontColor As Integer = Color.OrangeRed.ToArgb()
    Public CourseImagePath As String = ""
    Public CustomChimePath As String = ""
    Public UseCustomChime As Boolean = False
    Public InvertCourseImage As Boolean = False
    ''' <summary>
    ''' New Integer(15) gives 16 elements, all zero until they are filled.
    ''' </summary>
    Public CustomColors As Integer() = New Integer(15) {}

    <XmlIgnore>
    Private Shared ReadOnly FileName As String = "appconfig.xml"

    ''' <summary>
    ''' A UI culture whose name starts with "ja" gets the Japanese phrases and MS UI Gothic, and
    ''' every other culture gets English text and Segoe UI. During Load, XmlSerializer runs this
    ''' constructor first, so any field missing from the file keeps these defaults.
    ''' </summary>
    Public Sub New()
        If Not CultureInfo.CurrentUICulture.Name.StartsWith("ja") Then
            DisplayPhrase = "New Best Record!"
            SpeakPhrase = "Your time is,"
            DQPhrase = "Missed Course"
            FlyingPhrase = "False Start"

            EffectFontName = "Segoe UI"
            DQFontName = "Segoe UI"
            FlyingFontName = "Segoe UI"
        Else
            DisplayPhrase = "ベストレコード!"
            SpeakPhrase = "只今のタイムは、"
            DQPhrase = "ミスコース"
            FlyingPhrase = "フライング"

            EffectFontName = "MS UI Gothic"
            DQFontName = "MS UI Gothic"
            FlyingFontName = "MS UI Gothic"
        End If
    End Sub

    Public Sub Save()
        Dim isEnglish As Boolean = Not CultureInfo.CurrentUICulture.Name.StartsWith("ja")
        Try
            Dim ser As New XmlSerializer(GetType(AppConfig))
            ' False truncates and rewrites the file rather than appending to it. FileName has no
            ' folder, so it resolves against the process's current directory.
            Using sw As New StreamWriter(FileName, False, System.Text.Encoding.UTF8)
                ser.Serialize(sw, Me)
            End Using
        Catch ex As Exception
            ' The error is shown to the user and swallowed, so the caller cannot tell whether
            ' saving worked.
            MessageBox.Show(If(isEnglish, "Failed to save settings: ", "設定の保存に失敗しました: ") & ex.Message)
        End Try
    End Sub

    Public Shared Function Load() As AppConfig
        Try
            If IO.File.Exists(FileName) Then
                Dim ser As New XmlSerializer(GetType(AppConfig))
                Using sr As New StreamReader(FileName, System.Text.Encoding.UTF8)
                    Return DirectCast(ser.Deserialize(sr), AppConfig)
                End Using
            End If
        Catch ex As Exception
            ' A corrupt or unreadable file falls through to the default below instead of throwing,
            ' so every caller gets an instance.
            Console.WriteLine("Load failed: " & ex.Message)
        End Try
        Return New AppConfig()
    End Function
End Class

Public Class RaceRecord
    Public Property FinalTimeStr As String
    Public Property P1Count As Integer
    Public Property P2Count As Integer
    Public Property IsDQ As Boolean
End Class
