''' <summary>
''' Module holding the full-version flag passed to the query designer, initially False.
''' </summary>
Module Version
Public IsFullVersion As Boolean = False
End Module
