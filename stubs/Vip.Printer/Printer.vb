' Stand-in for the Vip.Printer package: only the members that Impressao_VipPrinter.vb uses. It builds
' the ESC/POS bytes of a receipt and PrintDocument sends them to the named printer through winspool.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Vip.Printer.Enums
    Public Enum PrinterType
        Epson
        Bematech
        Daruma
    End Enum

    Public Enum PrinterModeState
        [On]
        Off
    End Enum
End Namespace

Namespace Vip.Printer
    Public Class Printer
        Private ReadOnly nomeImpressora As String
        ''' <summary>
        ''' Only PartialPaperCut reads this type in this stub, and every other command goes out as
        ''' the same Epson-style bytes for all three printer types. The Vip.Printer library instead
        ''' keeps a separate command set for each printer type.
        ''' </summary>
        Private ReadOnly tipo As Enums.PrinterType
        Private ReadOnly buffer As New List(Of Byte)

        Public Sub New(ByVal printerName As String, ByVal type As Enums.PrinterType)
            nomeImpressora = printerName
            tipo = type
            Comando(27, 64)
        End Sub

        Private Sub Comando(ParamArray bytes As Byte())
            buffer.AddRange(bytes)
        End Sub

        Private Sub Texto(ByVal valor As String)
            buffer.AddRange(Encoding.GetEncoding(850).GetBytes(valor))
        End Sub

        Public Sub AlignLeft()
            Comando(27, 97, 0)
        End Sub

        Public Sub AlignCenter()
            Comando(27, 97, 1)
        End Sub

        Public Sub AlignRight()
            Comando(27, 97, 2)
        End Sub

        Public Sub NormalWidth()
            Comando(29, 33, 0)
        End Sub

        Public Sub CondensedMode(ByVal state As Enums.PrinterModeState)
            Comando(27, 33, If(state = Enums.PrinterModeState.On, CByte(1), CByte(0)))
        End Sub

        Public Sub BoldMode(ByVal value As String)
            Comando(27, 69, 1)
            WriteLine(value)
            Comando(27, 69, 0)
        End Sub

        Public Sub WriteLine(ByVal value As String)
            Texto(value)
            NewLine()
        End Sub

        Public Sub NewLine()
            Comando(10)
        End Sub

        Public Sub PartialPaperCut()
            If tipo = Enums.PrinterType.Bematech Then Comando(27, 109) Else Comando(29, 86, 66, 0)
        End Sub

        ''' <summary>
        ''' The picture as a GS v 0 raster: one bit per dot, dark dots printed.
        ''' </summary>
        Public Sub Image(ByVal path As String, ByVal highDensity As Boolean)
            Using imagem As New Bitmap(path)
                Dim larguraBytes As Integer = (imagem.Width + 7) \ 8
                Comando(29, 118, 48, If(highDensity, CByte(0), CByte(3)), CByte(larguraBytes Mod 256), CByte(larguraBytes \ 256), CByte(imagem.Height Mod 256), CByte(imagem.Height \ 256))
                For y As Integer = 0 To imagem.Height - 1
                    For xb As Integer = 0 To larguraBytes - 1
                        Dim b As Integer = 0
                        For bit As Integer = 0 To 7
                            Dim x As Integer = xb * 8 + bit
                            If x < imagem.Width AndAlso imagem.GetPixel(x, y).GetBrightness() < 0.5 Then b = b Or (128 >> bit)
                        Next
                        buffer.Add(CByte(b))
                    Next
                Next
            End Using
        End Sub

        Public Sub PrintDocument(ByVal copies As Integer)
            Dim dados As Byte() = buffer.ToArray()
            For i As Integer = 1 To copies
                Dim hPrinter As IntPtr
                If Not OpenPrinter(nomeImpressora, hPrinter, IntPtr.Zero) Then Throw New InvalidOperationException("Printer not found: " & nomeImpressora)
                Try
                    Dim di As New DOCINFOA With {.pDocName = "Vip.Printer", .pDataType = "RAW"}
                    StartDocPrinter(hPrinter, 1, di)
                    StartPagePrinter(hPrinter)
                    Dim p As IntPtr = Marshal.AllocCoTaskMem(dados.Length)
                    Marshal.Copy(dados, 0, p, dados.Length)
                    Dim escritos As Integer
                    WritePrinter(hPrinter, p, dados.Length, escritos)
                    Marshal.FreeCoTaskMem(p)
                    EndPagePrinter(hPrinter)
                    EndDocPrinter(hPrinter)
                Finally
                    ClosePrinter(hPrinter)
                End Try
            Next
        End Sub

        <StructLayout(LayoutKind.Sequential)>
        Private Class DOCINFOA
            <MarshalAs(UnmanagedType.LPStr)> Public pDocName As String
            <MarshalAs(UnmanagedType.LPStr)> Public pOutputFile As String
            <MarshalAs(UnmanagedType.LPStr)> Public pDataType As String
        End Class

        <DllImport("winspool.Drv", EntryPoint:="OpenPrinterA", CharSet:=CharSet.Ansi)>
        Private Shared Function OpenPrinter(ByVal szPrinter As String, ByRef hPrinter As IntPtr, ByVal pd As IntPtr) As Boolean
        End Function
        <DllImport("winspool.Drv")>
        Private Shared Function ClosePrinter(ByVal hPrinter As IntPtr) As Boolean
        End Function
        <DllImport("winspool.Drv", EntryPoint:="StartDocPrinterA", CharSet:=CharSet.Ansi)>
        Private Shared Function StartDocPrinter(ByVal hPrinter As IntPtr, ByVal level As Integer, <[In]> <MarshalAs(UnmanagedType.LPStruct)> ByVal di As DOCINFOA) As Boolean
        End Function
        <DllImport("winspool.Drv")>
        Private Shared Function EndDocPrinter(ByVal hPrinter As IntPtr) As Boolean
        End Function
        <DllImport("winspool.Drv")>
        Private Shared Function StartPagePrinter(ByVal hPrinter As IntPtr) As Boolean
        End Function
        <DllImport("winspool.Drv")>
        Private Shared Function EndPagePrinter(ByVal hPrinter As IntPtr) As Boolean
        End Function
        <DllImport("winspool.Drv")>
        Private Shared Function WritePrinter(ByVal hPrinter As IntPtr, ByVal pBytes As IntPtr, ByVal dwCount As Integer, ByRef dwWritten As Integer) As Boolean
        End Function
    End Class
End Namespace
