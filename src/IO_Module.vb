''' <summary>
''' A catalog record held in Main.HW_Database under the key Family_PartNo. Generate_Catalog fills
''' it from a module's XML file; the lengths are in bytes.
''' </summary>
Public Class IO_Module

    Public Family As String              'Family, the second field of [Modular] Rack1
    Public PartNo As String              'Catalog entry of [Device], quotes stripped
    Public ProdName As String            'ProdName of [Device], quotes stripped
    Public ProdCode As String            'ProdCode of [Device]
    Public ProdType As String            'ProdType of [Device]
    Public Modular As String             'Text after the eighth comma of Rack1, "0" for a bus node
    Public InputLength As Integer        'Input bytes
    Public OutputLength As Integer       'Output bytes

End Class
