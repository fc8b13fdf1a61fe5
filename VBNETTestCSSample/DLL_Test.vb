Partial Public Class DLL_Test
    Inherits System.Windows.Forms.Form

#Region " Windows Form 設計工具產生的程式碼 "

    Public Sub New()
        ' InitializeComponent must run before any control field is used, since they are all
        ' Nothing until then.
        MyBase.New()

        'Windows Form 設計工具需要此項呼叫。
        InitializeComponent()
    End Sub

    'Form 覆寫 Dispose 以清除元件清單。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False, the call comes from the finalizer, so other managed objects
        ' such as components must not be touched then.
        If disposing Then
            ' components stays Nothing when the designer creates no component that needs it.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call must run in both cases so the form still releases its own window handle.
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form 設計工具所需的項目

#End Region

    ' Create AN21XX device
    Dim AN21XX As New USB.clsAN21XX

    'Interrupt counters
    Dim Int0_Counter As Integer = 0
    Dim Int1_Counter As Integer = 0
End Class
