' Plain data holder for one order line: public fields carry quantity, price, total, article,
' category and ordering values.
Option Explicit On
Option Strict On

Public Class Due_RigaComanda
    Public IdRiga As Integer
    Public Ordinamento As Integer
    Public Qta As Double
    Public Ordinamento2 As Integer
    Public Descrizione As String
    Public Totale As Double
    Public Prezzo As Double
    Public IdArticolo As Integer
    Public IdCategoria As Integer
    Public IsVariazione As Boolean
    Public Turno As Integer
    Public IsRigaStampabile As Boolean
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Shows description, quantity, price, article id and Turno; IdRiga, Totale and the flags are
    ''' left out.
    ''' </summary>
    Public Overloads Overrides Function ToString() As String
        Return String.Format("{0} (Qta={1}; Prezzo={2}; IdArticolo={3}; Turno={4}", Descrizione, Qta, Prezzo, IdArticolo, Turno)
    End Function
End Class
