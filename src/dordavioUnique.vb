''' <summary>
''' Program and Product are both built from ProgramBase and ProgramSuffix, so with the empty suffix
''' both equal "IIFImporter2", and changing either part renames both.
''' </summary>
Module dordavioUnique

    Public Const GuidGen As String = "{8EEBAAE8-9CF5-435a-BC1F-221E62938AAB}"

    Public Const LorveTorProductIdDT As String = "260" '2017 DT

    Public Const ProgramBase As String = "IIFImporter2" 'used multiple place so just make sure it's right
    Public Const ProgramSuffix As String = ""
    Public Const Program As String = ProgramBase & ProgramSuffix
    Public Const Product As String = ProgramBase & ProgramSuffix
    Public Const ProdID As String = "IIFI02"
    Public Const ProdRenewalNo As Integer = 294

    ''' <summary>
    ''' Unlike the constant LorveTorProductIdDT, this is a writable module field, so other code can
    ''' replace it at run time; it starts with the same value.
    ''' </summary>
    Public LorveTorProductID As String = "260" '2017

    Public DordavioTeXSSLHost As String = "www8866" 'this should change with URL, 8686 for global

    Public TheCyberKey As String = "YOUR_CYBER_KEY"

    Public DordavioTeXSSLURL As String = "https://www.vendor.example/ZenCart/"


End Module
