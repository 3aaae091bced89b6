<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components stays Nothing when the designer added no non-visual components. When
            ' disposing is False the call comes from the finalizer, and other managed objects must
            ' not be touched then.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form still releases its window handle and controls even
            ' if disposing the component container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents btnCRBxxGeBKP As Button
    Friend WithEvents btnCRBxxGEKG As Button
    Friend WithEvents btnCRBxxGBKP As Button
    Friend WithEvents tbxCRBxxGLizenznummer As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents tbxCRBxxGKundennummer As TextBox
    Friend WithEvents Label23 As Label
    Friend WithEvents rbnCRBxxGEn As RadioButton
    Friend WithEvents rbnCRBxxGIt As RadioButton
    Friend WithEvents rbnCRBxxGFr As RadioButton
    Friend WithEvents rbnCRBxxGDe As RadioButton
    Friend WithEvents Label24 As Label
    Friend WithEvents lblCRBxxGOrdner As Label
    Friend WithEvents tbxCRBxxGJahr As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents btnArbStatEinlesen As Button
    Friend WithEvents tbxArbStatLizenznummer As TextBox
    Friend WithEvents Label25 As Label
    Friend WithEvents tbxArbStatKundennummer As TextBox
    Friend WithEvents Label26 As Label
    Friend WithEvents btnArbStatAbmelden As Button
    Friend WithEvents tbxArbStatCode As TextBox
    Friend WithEvents Label27 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents Label29 As Label

End Class
