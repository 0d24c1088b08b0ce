''' <summary>
''' Holds shared game state: the current turn, both square colours with flags marking whether each
''' was set, and game option switches.
''' </summary>
Module globals
    Public turn As String
    Public darkColor As System.Drawing.Color
    Public lightColor As System.Drawing.Color
    Public darkColorDefined As Boolean = False
    Public lightColorDefined As Boolean = False
    Public castlingAllowed As Boolean = True
    Public undoAllowed As Boolean = True
    Public gameExists As Boolean = False
    Public IsBluetoothGame As Boolean = False
End Module
