''' <summary>
''' BANCO DE DADOS: formulário ainda sem conteúdo (o módulo está em desenvolvimento).
''' </summary>
Public Class FORMBD
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.Text = "BANCO DE DADOS"
    End Sub
End Class
