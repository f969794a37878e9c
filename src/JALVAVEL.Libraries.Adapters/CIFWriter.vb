Imports System
Imports System.Windows.Forms


Public Class CIFWriter


End Class

''' <summary>
''' Only public fields hold state, so every setting below is part of the serialized form. Renaming
''' or retyping a field changes which saved settings can be read back.
''' </summary>
<Serializable()> _
Public Class CIFWriterConfig


    Public FileType As Integer = 0
    ' FileType = 0 --> CSV
    ' FileType = 1 --> Plain text



#Region " - - - - Header columns - - - - "

    ''' <summary>
    ''' The version is kept as a number only, for example 3.0 or 2.1.
    ''' </summary>
    Public Version As String = "3.0"
    ' Version (Ex: 3.0 / 2.1)

    Public UseCurrency As Boolean = True
    Public Currency As String = "EUR"
    ' Currency (Ex: EUR)

    Public UseCharset As Boolean = True
    Public Charset As String = "Cp1252"
    ' Charset (Ex: Cp1252)

    Public UseCodeFormat As Boolean = True
    Public Codeformat As String = "UNSPSC"
    ' Codeformat (Ex: UNSPSC / SPSC)

    Public UseComments As Boolean = True
    Public Comments As String = ""
    ' Comments (free text of the COMMENTS line)

    Public UseDUNS As Boolean = True
    Public DUNS As String = "TRUE"
    ' DUNS (Ex: TRUE / FALSE)

    Public UseLoadMode As Boolean = True
    Public LoadMode As String = "F"
    ' LoadMode (Ex: C, F)

    Public UseSupplierId_Domain As Boolean = True
    Public SupplierId_Domain As String = "DUNS"
    ' SupplierId_Domain (Ex: EAN / DUNS / IDREF)

    Public UseTimeStamp As Boolean = True
    ''' <summary>
    ''' Decides whether the timestamp is produced automatically or taken from TimeStamp below.
    ''' </summary>
    Public TimeStampAutomatic As Boolean = True
    Public TimeStamp As String = ""
    ' Timestamp (automatic or manual date)

    Public UseUNUOM As Boolean = True
    Public UNUOM As String = "TRUE"
    ' UNUOM (Ex: TRUE=Norme UN/CEFACT ; FALSE=Utilisation d'unités propriétaires)

#End Region

    ' ItemCount
    Public UseItemCount As Boolean = True

    ''' <summary>
    ''' Stays empty until a destination is chosen.
    ''' </summary>
    Public PathToSaveResult As String = ""


End Class
