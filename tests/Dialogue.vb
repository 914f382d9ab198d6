''' <summary>
''' Answers the next modal window (a dialog or a message box) from inside its modal loop, as a
''' user would, so that a test can click a menu item that opens one.
''' </summary>
Friend Module Dialogue

    Friend Sub Repondre(ByVal Reponse As DialogResult)
        Repondre(Sub(Fenetre) Fenetre.DialogResult = Reponse)
    End Sub

    ''' <summary>
    ''' Acts on the first modal window opened after this call.
    ''' </summary>
    Friend Sub Repondre(ByVal Action As Action(Of Form))
        Dim Avant As Integer = Modales().Count
        Dim Minuterie As New Timer With {.Interval = 50}
        AddHandler Minuterie.Tick,
            Sub()
                If Modales().Count <= Avant Then Return
                Minuterie.Dispose()
                Action(Modales().Last)
            End Sub
        Minuterie.Start()
    End Sub

    Private Function Modales() As List(Of Form)
        Return Application.OpenForms.Cast(Of Form).Where(Function(Fenetre) Fenetre.Modal).ToList
    End Function

End Module
