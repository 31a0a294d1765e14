Module Module1
    Public Instance As String
    Public connectionString As String
    Public DB As String = "QC"
    ''' <summary>
    ''' Module fields initialise in textual order, so DB must stay above this line. The copy is
    ''' taken once, so assigning DB later does not change file_DB_short, file_DB or file_DBlog.
    ''' </summary>
    Public file_DB_short As String = DB
    ''' <summary>
    ''' LocalApplicationData is a per-user, non-roaming folder, so each Windows user gets a separate
    ''' database file.
    ''' </summary>
    Public file_DB As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\" & file_DB_short & ".mdf"
    ''' <summary>
    ''' The log file name is the data file name plus "_log.LDF", so both names change together when
    ''' file_DB_short changes.
    ''' </summary>
    Public file_DBlog As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\" & file_DB_short & "_log.LDF"

    Public file_Log As String
    Public file_Tmp As String
    Public file_Lng As String
    Public file_Ini As String
    Public file_Loc As String
    Public Counter As long
    Public DLversion As Date
    ''' <summary>
    ''' Because this is a Const, its value is copied into every place that uses it, so changing it
    ''' requires rebuilding all of those uses.
    ''' </summary>
    Public Const MarkerNotDefined  As Integer = -432014052

    ''' <summary>
    ''' Every quoted value (dd, dm, dy, th, tm, Vol, Open, Close, High, Low) repeats the same six
    ''' fields, and a new value should follow that pattern.
    ''' </summary>
    Structure QC
        Dim ID As integer
        Dim WKN As String
        Dim ISIN As String
        Dim TICKER As String
        Dim Item As String
        Dim URL As String
        Dim Thousand As String    ' Thousand Delimiter
        Dim Dec As String ' Decimal Delimiter
        dim conv As Boolean

        Dim string1 As String ' 1st Search-text
        Dim string2 As String ' 2nd Search_text
        Dim string3 As String ' 3rd Text_break
        Dim string4 As String ' 4th end-text
        Dim Html As Integer   ' I-> Html   D-> dynamic
        Dim Number As Integer ' I-> number D-> Text

        Dim dd_string1 As String ' 1st Search-text
        Dim dd_string2 As String ' 2nd Search_text
        Dim dd_string3 As String ' 3rd Text_break
        Dim dd_string4 As String ' 4th end_text
        Dim dd_Html As Integer ' I-> Html   D-> dynamic
        Dim dd_Number As Integer ' I-> number D-> Text

        Dim dm_string1 As String ' 1st Search-text
        Dim dm_string2 As String ' 2nd Search_text
        Dim dm_string3 As String ' 3rd Text_break
        Dim dm_string4 As String ' 4th end-text
        Dim dm_Html As Integer    ' I-> Html   D-> dynamic
        Dim dm_Number As Integer  ' I-> number D-> Text

        Dim dy_string1 As String ' 1st Search-text
        Dim dy_string2 As String ' 2nd Search_text
        Dim dy_string3 As String ' 3rd Text_break
        Dim dy_string4 As String ' 4th end-text
        Dim dy_Html As Integer    ' I-> Html   D-> dynamic
        Dim dy_Number As Integer  ' I-> number D-> Text

        Dim th_string1 As String ' 1st Search-text
        Dim th_string2 As String ' 2nd Search_text
        Dim th_string3 As String ' 3rd Text_break
        Dim th_string4 As String ' 4th end-text
        Dim th_Html As Integer    ' I-> Html   D-> dynamic
        Dim th_Number As Integer  ' I-> number D-> Text

        Dim tm_string1 As String ' 1st Search-text
        Dim tm_string2 As String ' 2nd Search_text
        Dim tm_string3 As String ' 3rd Text_break
        Dim tm_string4 As String ' 4th end-text
        Dim tm_Html As Integer    ' I-> Html   D-> dynamic
        Dim tm_Number As Integer  ' I-> number D-> Text

        Dim Vol_string1 As String ' 1st Search-text
        Dim Vol_string2 As String ' 2nd Search_text
        Dim Vol_string3 As String ' 3rd Text_break
        Dim Vol_string4 As String ' 4th end-text
        Dim Vol_Html As Integer    ' I-> Html   D-> dynamic
        Dim Vol_Number As Integer  ' I-> number D-> Text

        Dim Open_string1 As String ' 1st Search-text
        Dim Open_string2 As String ' 2nd Search_text
        Dim Open_string3 As String ' 3rd Text_break
        Dim Open_string4 As String ' 4th end-text
        Dim Open_Html As Integer    ' I-> Html   D-> dynamic
        Dim Open_Number As Integer  ' I-> number D-> Text

        Dim Close_string1 As String ' 1st Search-text
        Dim Close_string2 As String ' 2nd Search_text
        Dim Close_string3 As String ' 3rd Text_break
        Dim Close_string4 As String ' 4th end-text
        Dim Close_Html As Integer    ' I-> Html   D-> dynamic
        Dim Close_Number As Integer  ' I-> number D-> Text

        Dim High_string1 As String ' 1st Search-text
        Dim High_string2 As String ' 2nd Search_text
        Dim High_string3 As String ' 3rd Text_break
        Dim High_string4 As String ' 4th end-text
        Dim High_Html As Integer    ' I-> Html   D-> dynamic
        Dim High_Number As Integer  ' I-> number D-> Text

        Dim Low_string1 As String ' 1st Search-text
        Dim Low_string2 As String ' 2nd Search_text
        Dim Low_string3 As String ' 3rd Text_break
        Dim Low_string4 As String ' 4th end-text
        Dim Low_Html As Integer    ' I-> Html   D-> dynamic
        Dim Low_Number As Integer  ' I-> number D-> Text
    End Structure

    ''' <summary>
    ''' This stays Nothing until it is assigned or ReDim'd, so indexing it before then throws.
    ''' </summary>
    Public q() As String

    ''' <summary>
    ''' Until settings are loaded, every field holds its type default: flags False, numbers 0 and
    ''' strings Nothing.
    ''' </summary>
    Public Structure Configtype

        Public AutoUpdate As Boolean          ' AutoUpdate: True if automatic update is activated
        Public autoupdatetime As Long         ' time between udate checks in minutes
        Public autoupdate24 As Boolean        ' True =  24 hours update check  | False = 24 hours no update check
        Public autoupdatefrom As Date         ' time to start checking for updates
        Public autoupdateto As Date           ' time to end checking for updates
        Public UseProxy As Boolean            ' Use Proxy
        Public ProxyName As String            ' The name of the proxy server
        Public ProxyPort As Integer           ' The port of the proxy server
        Public ProxyUsername As String        ' username for proxy (Blank = no user)
        Public ProxyPassword As String        ' password for proxy
        Public allow_negative_quotes As Boolean  ' allow negative exchange Rates
        Public Language As Integer            ' Program language
        Public AutoExit As Boolean            ' True for automatical exit
    End Structure


    ''' <summary>
    ''' Configtype is a structure, so assigning Config to a local variable copies it, and edits to
    ''' that copy do not reach these shared settings.
    ''' </summary>
    Public Config As Configtype
    Public QCpath As String


End Module
