''' <summary>
''' Adds no members; tests expect it open unless inf_f is True.
''' </summary>
Public Class F_inf

End Class
