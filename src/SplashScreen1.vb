Imports System.Windows.Forms

Public NotInheritable Partial Class SplashScreen1

    '初期化
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    '開始処理
    Private Sub SplashScreen1_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        ' アセンブリ情報を設定する
        If My.Application.Info.Title <> "" Then
            ApplicationTitle.Text = My.Application.Info.Title
        Else
            ' タイトルがない場合の処理をここへ
            ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        ' The label's designer text is the format string, so placeholders {0} and {1} receive the
        ' major and minor numbers; version 2.5 supplies 2 and 5.
        Version.Text = System.String.Format(Version.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor)
        Copyright.Text = My.Application.Info.Copyright

    End Sub

End Class
