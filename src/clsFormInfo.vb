' Saves each form's position, size, window state and an optional string array to an XML file, and
' reads them back. The file sits in an Env folder under the application base directory and is
' named after the entry assembly and the form. clsFormInfo and clsFormInfo2 share the same logic
' and differ only in their default size and in whether Fields is public. In each class, one
' clsFromSizeF instance is the shared state: ReadFromSize replaces it from the file and copies it
' into ByRef arguments, while SaveFromSize updates it and serializes it with XmlSerializer. Bounds
' are updated only in the Normal state, so calling ReadFromSize before SaveFromSize on the same
' instance keeps the last restored bounds when a form is saved maximized or minimized. File and
' XML errors are swallowed.
Option Explicit On 

Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Text


Public Class clsFormInfo

#Region "フィールド宣言"

    '■■定数定義■■
    '設定ファイルのフォルダ名
    Private Const FLD_SETTINGS As String = "Env"
    '設定ファイルの名称
    Private Const FIL_SETTINGS As String = "FormInfo"

    'システム情報格納クラス
    '--------------------------------------------------
    'クラス名：clsFromSizeF()
    '--------------------------------------------------
    Public Class clsFromSizeF
        ''' <summary>
        ''' XmlSerializer writes and reads these public fields, and their initial values are what
        ''' ReadFromSize returns when no file could be read into this instance.
        ''' </summary>
        Public Left As Integer = 0
        Public Top As Integer = 0
        ''' <summary>
        ''' Default restored size of 1024 by 738; it is written to the file if the form is first
        ''' saved while not in the Normal state.
        ''' </summary>
        Public Width As Integer = 1024
        Public Height As Integer = 738
        Public WindowState As System.Windows.Forms.FormWindowState = System.Windows.Forms.FormWindowState.Normal
        ''' <summary>
        ''' Caller-defined strings saved with the bounds; ReadFromSize turns Nothing into a
        ''' one-element array holding an empty string.
        ''' </summary>
        Public WindowInfo() As String = Nothing
    End Class

    'システム情報格納クラスの実体
    Private Fields As New clsFromSizeF

#End Region

#Region "SaveFromSize　フォームの大きさを保存"
    '**************************************************
    'プロシージャ名：SaveFromSize
    'パラメータ　: FormName(in)  フォーム名
    '             　Left      (in)  フォームの位置
    '             　Top       (in)  フォームの位置
    '             　Width     (in)  フォームの大きさ
    '             　Height    (in)  フォームの大きさ
    '             　WindowState (in)  フォームの状態
    '戻り値　: -
    '説明　: フォームの大きさを保存する
    '**************************************************
    Public Sub SaveFromSize(ByVal FormName As String, ByVal Left As Integer, ByVal Top As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal WindowState As System.Windows.Forms.FormWindowState)

        ' Passing Nothing clears any WindowInfo held in Fields, so the file this overload writes
        ' carries no extra strings.
        SaveFromSize(FormName, Left, Top, Width, Height, WindowState, Nothing)

    End Sub
    ''' <summary>
    ''' Builds the path as base directory, then Env, then FormInfo_&lt;entry assembly
    ''' name&gt;_&lt;FormName&gt;.xml; for example, assembly Tool and form frmMain give
    ''' Env\FormInfo_Tool_frmMain.xml under the base directory, and ReadFromSize needs the same
    ''' FormName to find it.
    ''' </summary>
    Public Sub SaveFromSize(ByVal FormName As String, ByVal Left As Integer, ByVal Top As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal WindowState As System.Windows.Forms.FormWindowState, WindowInfo() As String)
        '自身が属しているモジュールのフルパスを取得
        Dim filePath As String = AppDomain.CurrentDomain.BaseDirectory
        'ファイル名
        Dim Filename As String = filePath & FLD_SETTINGS & "\" & FIL_SETTINGS & "_" & System.Reflection.Assembly.GetEntryAssembly().GetName().Name & "_" & FormName & ".xml"
        ' Any failure creating the folder or opening the file ends the save quietly, and nothing
        ' is thrown to the caller.
        Try
            'ディレクトリが存在しない場合は作成する
            If Directory.Exists(filePath & FLD_SETTINGS) = False Then
                ' StreamWriter does not create missing folders, so Env is created on the first
                ' save.
                Directory.CreateDirectory(filePath & FLD_SETTINGS)
            End If

            'XMLファイルを取得
            Dim objXMLWriter As New System.IO.StreamWriter(Filename, False, System.Text.Encoding.Default)
            ' The writer opened the file for overwrite with the system default encoding, which
            ' ReadFromSize also uses; the file is already truncated here, and Finally closes it
            ' whether or not serialization succeeds.
            Try
                Fields.WindowInfo = WindowInfo
                Fields.WindowState = WindowState
                ' A maximized or minimized save keeps the bounds already in Fields. Example: after
                ' a read of 100,50 at 800x600, a Maximized save writes 100,50 and 800x600 with
                ' WindowState Maximized.
                If WindowState = System.Windows.Forms.FormWindowState.Normal Then
                    Fields.Left = Left
                    Fields.Top = Top
                    Fields.Width = Width
                    Fields.Height = Height
                End If

                'XMLシリアライザーを生成
                Dim objSerializer As New System.Xml.Serialization.XmlSerializer(GetType(clsFromSizeF))
                'シリアル化して書き込み
                objSerializer.Serialize(objXMLWriter, Fields)
            Catch ex As Exception
            Finally
                ' Closing flushes the serialized XML to disk and releases the file handle.
                objXMLWriter.Close()
            End Try
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "ReadFromSize　フォームの大きさを読込"
    '**************************************************
    'プロシージャ名：ReadFromSize
    'パラメータ　: FormName(in)  フォーム名
    '             　Left      (ret) フォームの位置
    '             　Top       (ret) フォームの位置
    '             　Width     (ret) フォームの大きさ
    '             　Height    (ret) フォームの大きさ
    '             　WindowState (ret) フォームの状態
    '戻り値　: -
    '説明　: フォームの大きさを読込む
    '**************************************************
    Public Sub ReadFromSize(ByVal FormName As String, ByRef Left As Integer, ByRef Top As Integer, ByRef Width As Integer, ByRef Height As Integer, ByRef WindowState As System.Windows.Forms.FormWindowState)
        ' The call overwrites this seed, and the result is then discarded because this overload
        ' returns no strings.
        Dim WindowInfo() As String = {""}

        ReadFromSize(FormName, Left, Top, Width, Height, WindowState, WindowInfo)

    End Sub
    Public Sub ReadFromSize(ByVal FormName As String, ByRef Left As Integer, ByRef Top As Integer, ByRef Width As Integer, ByRef Height As Integer, ByRef WindowState As System.Windows.Forms.FormWindowState, ByRef WindowInfo() As String)
        '自身が属しているモジュールのフルパスを取得
        Dim filePath As String = AppDomain.CurrentDomain.BaseDirectory
        'ファイル名
        Dim Filename As String = filePath & FLD_SETTINGS & "\" & FIL_SETTINGS & "_" & System.Reflection.Assembly.GetEntryAssembly().GetName().Name & "_" & FormName & ".xml"
        ' A missing or unreadable file throws from the StreamReader constructor and is caught
        ' here, leaving Fields unchanged, so the defaults or the last saved values are returned.
        Try
            'XMLファイルを取得
            Dim objXMLreader As New System.IO.StreamReader(Filename, System.Text.Encoding.Default)
            ' Deserialize replaces the whole Fields object, and elements absent from the file keep
            ' the clsFromSizeF initial values; malformed XML is caught and leaves the previous
            ' Fields in place.
            Try
                'XMLシリアライザーを生成
                Dim objSerializer As New System.Xml.Serialization.XmlSerializer(GetType(clsFromSizeF))
                'XMLファイルを変換してフィールドに代入
                Fields = objSerializer.Deserialize(objXMLreader)
            Catch ex As Exception
            Finally
                objXMLreader.Close()
            End Try
        Catch ex As Exception
        End Try

        ' These assignments run on every path, so the ByRef arguments are always overwritten, even
        ' when the file could not be read.
        Left = Fields.Left
        Top = Fields.Top
        Width = Fields.Width
        Height = Fields.Height
        WindowState = Fields.WindowState

        WindowInfo = Fields.WindowInfo
        ' Callers always receive a non-null array, at least {""}.
        If WindowInfo Is Nothing Then WindowInfo = {""}
    End Sub
#End Region


End Class

''' <summary>
''' Uses the same save and read logic as clsFormInfo; only the default size and the public Fields
''' field differ, so any change to the file path or format has to be made in both classes.
''' </summary>
Public Class clsFormInfo2

#Region "フィールド宣言"

    '■■定数定義■■
    '設定ファイルのフォルダ名
    Private Const FLD_SETTINGS As String = "Env"
    '設定ファイルの名称
    Private Const FIL_SETTINGS As String = "FormInfo"

    'システム情報格納クラス
    '--------------------------------------------------
    'クラス名：clsFromSizeF()
    '--------------------------------------------------
    Public Class clsFromSizeF
        Public Left As Integer = 0
        Public Top As Integer = 0
        ''' <summary>
        ''' Default restored size of 512 by 369, exactly half of the clsFormInfo defaults.
        ''' </summary>
        Public Width As Integer = 512
        Public Height As Integer = 369
        Public WindowState As System.Windows.Forms.FormWindowState = System.Windows.Forms.FormWindowState.Normal
        Public WindowInfo() As String = Nothing
    End Class

    'システム情報格納クラスの実体
    Public Fields As New clsFromSizeF

#End Region

#Region "SaveFromSize　フォームの大きさを保存"
    '**************************************************
    'プロシージャ名：SaveFromSize
    'パラメータ　: FormName(in)  フォーム名
    '             　Left      (in)  フォームの位置
    '             　Top       (in)  フォームの位置
    '             　Width     (in)  フォームの大きさ
    '             　Height    (in)  フォームの大きさ
    '             　WindowState (in)  フォームの状態
    '戻り値　: -
    '説明　: フォームの大きさを保存する
    '**************************************************
    Public Sub SaveFromSize(ByVal FormName As String, ByVal Left As Integer, ByVal Top As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal WindowState As System.Windows.Forms.FormWindowState)

        SaveFromSize(FormName, Left, Top, Width, Height, WindowState, Nothing)

    End Sub
    Public Sub SaveFromSize(ByVal FormName As String, ByVal Left As Integer, ByVal Top As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal WindowState As System.Windows.Forms.FormWindowState, WindowInfo() As String)
        '自身が属しているモジュールのフルパスを取得
        Dim filePath As String = AppDomain.CurrentDomain.BaseDirectory
        'ファイル名
        Dim Filename As String = filePath & FLD_SETTINGS & "\" & FIL_SETTINGS & "_" & System.Reflection.Assembly.GetEntryAssembly().GetName().Name & "_" & FormName & ".xml"
        Try
            'ディレクトリが存在しない場合は作成する
            If Directory.Exists(filePath & FLD_SETTINGS) = False Then
                Directory.CreateDirectory(filePath & FLD_SETTINGS)
            End If

            'XMLファイルを取得
            Dim objXMLWriter As New System.IO.StreamWriter(Filename, False, System.Text.Encoding.Default)
            Try
                ' Fields is public here, so bounds a caller set on it directly are written when
                ' the save is not in the Normal state.
                Fields.WindowInfo = WindowInfo
                Fields.WindowState = WindowState
                If WindowState = System.Windows.Forms.FormWindowState.Normal Then
                    Fields.Left = Left
                    Fields.Top = Top
                    Fields.Width = Width
                    Fields.Height = Height
                End If

                'XMLシリアライザーを生成
                Dim objSerializer As New System.Xml.Serialization.XmlSerializer(GetType(clsFromSizeF))
                'シリアル化して書き込み
                objSerializer.Serialize(objXMLWriter, Fields)
            Catch ex As Exception
            Finally
                objXMLWriter.Close()
            End Try
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "ReadFromSize　フォームの大きさを読込"
    '**************************************************
    'プロシージャ名：ReadFromSize
    'パラメータ　: FormName(in)  フォーム名
    '             　Left      (ret) フォームの位置
    '             　Top       (ret) フォームの位置
    '             　Width     (ret) フォームの大きさ
    '             　Height    (ret) フォームの大きさ
    '             　WindowState (ret) フォームの状態
    '戻り値　: -
    '説明　: フォームの大きさを読込む
    '**************************************************
    Public Sub ReadFromSize(ByVal FormName As String, ByRef Left As Integer, ByRef Top As Integer, ByRef Width As Integer, ByRef Height As Integer, ByRef WindowState As System.Windows.Forms.FormWindowState)
        Dim WindowInfo() As String = {""}

        ReadFromSize(FormName, Left, Top, Width, Height, WindowState, WindowInfo)

    End Sub
    Public Sub ReadFromSize(ByVal FormName As String, ByRef Left As Integer, ByRef Top As Integer, ByRef Width As Integer, ByRef Height As Integer, ByRef WindowState As System.Windows.Forms.FormWindowState, ByRef WindowInfo() As String)
        '自身が属しているモジュールのフルパスを取得
        Dim filePath As String = AppDomain.CurrentDomain.BaseDirectory
        'ファイル名
        Dim Filename As String = filePath & FLD_SETTINGS & "\" & FIL_SETTINGS & "_" & System.Reflection.Assembly.GetEntryAssembly().GetName().Name & "_" & FormName & ".xml"
        ' As in clsFormInfo, a missing file leaves Fields as it was, including any values a caller
        ' set through the public field.
        Try
            'XMLファイルを取得
            Dim objXMLreader As New System.IO.StreamReader(Filename, System.Text.Encoding.Default)
            Try
                'XMLシリアライザーを生成
                Dim objSerializer As New System.Xml.Serialization.XmlSerializer(GetType(clsFromSizeF))
                'XMLファイルを変換してフィールドに代入
                Fields = objSerializer.Deserialize(objXMLreader)
            Catch ex As Exception
            Finally
                objXMLreader.Close()
            End Try
        Catch ex As Exception
        End Try

        ' Results come from the file when it was read, and otherwise from the current Fields.
        Left = Fields.Left
        Top = Fields.Top
        Width = Fields.Width
        Height = Fields.Height
        WindowState = Fields.WindowState

        WindowInfo = Fields.WindowInfo
        ' Guarantees a non-null WindowInfo for callers, as in clsFormInfo.
        If WindowInfo Is Nothing Then WindowInfo = {""}
    End Sub
#End Region


End Class
