''' <summary>
''' Element-type codes as they come in line 1 of a results file's CODELEMENTOS (see CreaDiccionario
''' in ControlDatosLib): the results ExportarToBD offers for export.
''' </summary>
Public Enum CodigoRes
    Embalse = 12
    Aporta = 20
    Arcos = 25
    Demanda = 30
    Toma = 40
    Rio1 = 50
    Rio2 = 51
    Rio3 = 52
    Bombeo = 60
    Recarga = 70
    Central = 80
    Retorno = 90
    Acuifero = 110
    ParametrosControl = 120
End Enum
