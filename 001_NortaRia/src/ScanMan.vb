' Wraps the Intermec barcode reader: it creates the reader, sets its symbologies, and passes each
' decoded barcode to subscribers through NewBarcode. Failures surface through BarcodeError.
' InitScanner must run before enabling, cancelling or disposing, because bcr stays Nothing until
' ConfigScanner succeeds. Option Compare Text makes string comparisons here ignore case.
Option Compare Text
Imports Intermec.DataCollection

Public Class ScanMan
#Region "Delegates"


    Public Delegate Sub NewBarcodeEventHandler(ByVal barcode As String)
    Public Delegate Sub BarcodeErrorEventHandler(ByVal errorMsg As String)
#End Region

#Region "Scanner Events"
    Public Event NewBarcode As NewBarcodeEventHandler
    Public Event BarcodeError As BarcodeErrorEventHandler
    Private WithEvents bcr As Intermec.DataCollection.BarcodeReader
#End Region

#Region "Constructor"
#End Region

#Region "Member Variables"
    ' Declare variables.
    Private _lastSymbologyID As String
    Private _barcodeBuffer As String
    Private _lastReturnedBarcode As String
#End Region

#Region "Member Properties"
    Public ReadOnly Property VersionName() As String
        Get
            Return ("Intermec")
        End Get
    End Property
    Public ReadOnly Property VersionNumber() As String
        Get
            Return ("1.0")
        End Get
    End Property
    Public ReadOnly Property LastSymbologyID() As String
        Get
            Return (_lastSymbologyID)
        End Get
    End Property

    Public ReadOnly Property LastBarcode() As String
        Get
            ' Returns the raw buffer from the last hardware read, before the leading zero is
            ' removed. SimulateScan never updates it.
            Return (_barcodeBuffer)
        End Get
    End Property
#End Region

#Region "Member Methods"

#Region "Scanner Methods"



    ''' <summary>
    ''' ConfigScanner swallows its own errors, so a failed reader leaves bcr as Nothing.
    ''' ScannerEnableSymbology then throws, and that failure reaches subscribers as an "Init Error:"
    ''' message.
    ''' </summary>
    Public Sub InitScanner()
        Try
            ConfigScanner()
            ScannerEnableSymbology()

        Catch ex As Exception
            RaiseEvent BarcodeError("Init Error:" + ex.Message)
        End Try
    End Sub


    Public ReadOnly Property IsScanWedgeRunning() As Boolean
        Get
            ' Always False for this reader.
            Return False
        End Get
    End Property

    Public Sub ScannerDisable()
        Try
            If Not bcr Is Nothing Then
                bcr.ScannerEnable = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub ScannerEnable()
        Try
            If Not bcr Is Nothing Then
                bcr.ScannerEnable = True

            End If
        Catch
        End Try

    End Sub

#End Region


    Public Sub CancelRead()
        Try
            ' If InitScanner has not run, bcr is Nothing and the resulting exception is ignored.
            BCR.CancelRead(True)
        Catch
        End Try
    End Sub



    ''' <summary>
    ''' A 13-character read that starts with "0" is passed on as its last 12 characters, so
    ''' "0123456789012" becomes "123456789012". Reads of any other length or first character are
    ''' passed on unchanged.
    ''' </summary>
    Private Sub BarcodeRead(ByVal sender As Object, ByVal bre As Intermec.DataCollection.BarcodeReadEventArgs) Handles bcr.BarcodeRead
        Try
            Dim workingBarcode As String
            _barcodeBuffer = bre.strDataBuffer
            _lastSymbologyID = bre.SymbologyDetail.ToString
            workingBarcode = _barcodeBuffer

            If _barcodeBuffer.Length = 13 Then
                If _barcodeBuffer.Substring(0, 1) = "0" Then

                    workingBarcode = _barcodeBuffer.Substring(1, 12)
                End If
            End If

            RaiseEvent NewBarcode(workingBarcode)


        Catch ex As Exception
            RaiseEvent BarcodeError("Barcode read err:" + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Raises NewBarcode directly, without the leading-zero trimming, and without updating
    ''' LastBarcode or LastSymbologyID.
    ''' </summary>
    Public Sub SimulateScan(ByVal Barcode As String)
        RaiseEvent NewBarcode(Barcode)
    End Sub

    Public Sub ConfigScanner()
        Try
            bcr = New BarcodeReader("AllScanners")
            bcr.ThreadedRead(True)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub ScannerEnableSymbology()
        ' Empty preamble and postamble mean no extra characters are added around the scanned data,
        ' so the length-13 check in BarcodeRead sees only the barcode itself.
        bcr.symbologyOptions.Postamble = ""
        bcr.symbologyOptions.Preamble = ""


        bcr.symbology.EanUPC.EnableUPCA = True
        bcr.symbology.EanUPC.EnableUPCE = True
        ' UPC-E codes are sent expanded to UPC-A form.
        bcr.symbology.EanUPC.UPCEXmitAsUPCA = True
    End Sub
    Public Sub DisposeBCR()
        Try
            ' Dispose errors, including bcr being Nothing, are ignored.
            bcr.Dispose()
        Catch
        End Try
    End Sub

#End Region

End Class
