Option Strict On
Option Explicit On


Namespace My

    'メモ: Form1 をメイン フォームとして起動します。
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.QtState.Form1
        End Sub
    End Class
End Namespace
