Imports System.Runtime.InteropServices

''' <summary>
''' Wraps the winspool raw printing calls. Each instance holds one printer handle: OpenPrint
''' acquires it and ClosePrint releases it.
''' </summary>
Public Class RawPrinterHelper

    Dim hPrinter As IntPtr = New IntPtr(0)
    ' The printer handle.
    Dim di As New DOCINFOA()
    ' Describes your document (name, port, data type).
    Dim PrinterOpen As Boolean = False
    ' Flag indicating printer is open.

    <DllImport("winspool.Drv", EntryPoint:="OpenPrinterA", SetLastError:=True, CharSet:=CharSet.Ansi, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function OpenPrinter(<MarshalAs(UnmanagedType.LPStr)> ByVal szPrinter As String, ByRef hPrinter As IntPtr, ByVal pd As IntPtr) As Boolean
    End Function

    <DllImport("winspool.Drv", EntryPoint:="ClosePrinter", SetLastError:=True, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function ClosePrinter(ByVal hPrinter As IntPtr) As Boolean
    End Function

    <DllImport("winspool.Drv", EntryPoint:="StartDocPrinterA", SetLastError:=True, CharSet:=CharSet.Ansi, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function StartDocPrinter(ByVal hPrinter As IntPtr, ByVal level As Integer, <[In]> <MarshalAs(UnmanagedType.LPStruct)> ByVal di As DOCINFOA) As Boolean
    End Function

    <DllImport("winspool.Drv", EntryPoint:="EndDocPrinter", SetLastError:=True, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function EndDocPrinter(ByVal hPrinter As IntPtr) As Boolean
    End Function

    <DllImport("winspool.Drv", EntryPoint:="StartPagePrinter", SetLastError:=True, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function StartPagePrinter(ByVal hPrinter As IntPtr) As Boolean
    End Function

    <DllImport("winspool.Drv", EntryPoint:="EndPagePrinter", SetLastError:=True, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function EndPagePrinter(ByVal hPrinter As IntPtr) As Boolean
    End Function

    <DllImport("winspool.Drv", EntryPoint:="WritePrinter", SetLastError:=True, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function WritePrinter(ByVal hPrinter As IntPtr, ByVal pBytes As IntPtr, ByVal dwCount As Int32, ByRef dwWritten As Int32) As Boolean
    End Function

    Public Sub New()
        InitializeComponent()
    End Sub

    Public ReadOnly Property PrinterIsOpen() As Boolean
        ' Is the printer open?
        Get
            Return PrinterOpen
        End Get
    End Property

    Public Function OpenPrint(ByVal szPrinterName As String) As Boolean
        Try
            ' If the printer is already open, the call does nothing and the current handle stays
            ' in use.
            If (PrinterOpen = False) Then
                ' Open a printer for output.
                ' Fill in the document description information in the DOCINFO object.
                ' Normally, you would let the user choose file name, port and type.
                di.pDocName = ".NET RAW Document"
                ' The RAW data type makes the spooler pass the bytes through without rendering, so
                ' printer control codes in the text reach the device as written.
                di.pDataType = "RAW"
                Try
                    ' Fill in the printer (or file) name and open the printer.
                    If (OpenPrinter(szPrinterName.Normalize(), hPrinter, IntPtr.Zero)) Then
                        ' Level 1 tells the spooler that di is laid out as DOC_INFO_1.
                        If (StartDocPrinter(hPrinter, 1, di)) Then
                            If (StartPagePrinter(hPrinter)) Then
                                ' PrinterOpen becomes True only when opening the printer, starting
                                ' the document and starting the page all succeed.
                                PrinterOpen = True
                            Else
                                EndDocPrinter(hPrinter)
                            End If
                        End If
                        ' What opened without the page starting is closed again.
                        If Not PrinterOpen Then ClosePrinter(hPrinter)
                    End If
                Catch ex As System.Exception
                End Try
            End If
            Return PrinterOpen
        Catch ex As System.Exception
        End Try
        Return True
    End Function
    Public Sub ClosePrint()
        If (PrinterOpen = True) Then
            ' Teardown runs in the reverse order of OpenPrint: page, then document, then handle.
            ' When PrinterOpen is False, nothing runs.
            EndPagePrinter(hPrinter)
            EndDocPrinter(hPrinter)
            ClosePrinter(hPrinter)
            PrinterOpen = False
        End If
    End Sub

    ' When the function is given a string, the function sends
    ' the string to the open printer as raw bytes.
    Public Function SendStringToPrinterGrupo(ByVal szPrinterNameGrupo As String, ByVal szString As String) As Boolean
        ' Nothing is written until OpenPrint has succeeded on this instance.
        If PrinterOpen Then

            ' Declare variables.
            Dim pBytes As IntPtr
            Dim dwCount As Int32
            Dim dwWritten As Int32 = 0

            ' Your printer is open.  Assume the text to be printed is in szString.

            ' Assume that the printer is expecting ANSI text, and then convert
            ' the string to ANSI text.
            pBytes = Marshal.StringToCoTaskMemAnsi(szString)
            dwCount = BytesAnsi(pBytes, szString)

            ' Send the converted ANSI string to the printer.
            SendStringToPrinterGrupo = WritePrinter(hPrinter, pBytes, dwCount, dwWritten)
            ' The ANSI copy lives in unmanaged memory, and the garbage collector does not release
            ' it, so it is freed right after the write.
            Marshal.FreeCoTaskMem(pBytes)
        Else
            SendStringToPrinterGrupo = False
        End If
    End Function


    Public Function SendStringToPrinter(ByVal szPrinterName As String, ByVal szString As String) As Boolean
        If PrinterOpen Then

            ' Declare variables.
            Dim pBytes As IntPtr
            Dim dwCount As Int32
            Dim dwWritten As Int32 = 0

            ' Your printer is open.  Assume the text to be printed is in szString.

            ' Assume that the printer is expecting ANSI text, and then convert
            ' the string to ANSI text.
            pBytes = Marshal.StringToCoTaskMemAnsi(szString)
            dwCount = BytesAnsi(pBytes, szString)

            ' Send the converted ANSI string to the printer.
            SendStringToPrinter = WritePrinter(hPrinter, pBytes, dwCount, dwWritten)
            Marshal.FreeCoTaskMem(pBytes)
        Else
            SendStringToPrinter = False
        End If
    End Function

    ' The number of bytes that StringToCoTaskMemAnsi gave for szString: one per character on
    ' Windows, UTF-8 under Mono. They end at the NUL that follows the string's own NULs.
    Private Shared Function BytesAnsi(ByVal pBytes As IntPtr, ByVal szString As String) As Int32
        Dim dwCount As Int32 = 0
        For Each trecho As String In szString.Split(ChrW(0))
            Do Until Marshal.ReadByte(pBytes, dwCount) = 0
                dwCount += 1
            Loop
            dwCount += 1
        Next
        Return dwCount - 1
    End Function

    ' Versão alternativa para multibyte 08/03/2016
    Public Function SendStringToPrinter2(ByVal szPrinterName As String, ByVal szString As Byte()) As Boolean
        If PrinterOpen Then

            ' Declare variables.
            Dim dwCount As Int32
            Dim dwWritten As Int32 = 0

            ' Your printer is open.  Assume the data to be printed is in szString.

            Dim bytes As Byte() = szString
            ' Bytes skip the ANSI conversion and are copied unchanged into unmanaged memory,
            ' because WritePrinter takes a pointer rather than a managed array.
            Dim unmanagedPointer As IntPtr = Marshal.AllocCoTaskMem(bytes.Length)
            Marshal.Copy(bytes, 0, unmanagedPointer, bytes.Length)
            dwCount = szString.Length()

            ' Send the bytes to the printer.
            SendStringToPrinter2 = WritePrinter(hPrinter, unmanagedPointer, bytes.Length(), dwWritten)
            ' Freed right after the write, on both success and failure.
            Marshal.FreeCoTaskMem(unmanagedPointer)
        Else
            SendStringToPrinter2 = False
        End If
    End Function


    Private Sub RawPrinterHelper_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ' Structure and API declarions:
    <StructLayout(LayoutKind.Sequential)> _
    Public Class DOCINFOA
        ''' <summary>
        ''' The field order must match DOC_INFO_1: document name, output file, data type. Sequential
        ''' layout keeps that order when marshalled.
        ''' </summary>
        <MarshalAs(UnmanagedType.LPStr)> Public pDocName As String
        ''' <summary>
        ''' Left as Nothing, so output goes to the printer's own port instead of a file.
        ''' </summary>
        <MarshalAs(UnmanagedType.LPStr)> Public pOutputFile As String
        <MarshalAs(UnmanagedType.LPStr)> Public pDataType As String
    End Class


End Class
