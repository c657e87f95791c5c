Imports System.Runtime.InteropServices

''' <summary>
''' Font files for PDFsharp where Windows' GDI is missing (Mono on Linux): fontconfig picks the
''' file for a family name and style, the same substitute the screen fonts get through libgdiplus.
''' printall sets it before the first XFont.
''' </summary>
Friend Class PdfFontResolver
    Implements PdfSharp.Fonts.IFontResolver

    Private Declare Function FcNameParse Lib "libfontconfig.so.1" (ByVal name As String) As IntPtr
    Private Declare Function FcConfigSubstitute Lib "libfontconfig.so.1" (ByVal config As IntPtr, ByVal pattern As IntPtr, ByVal kind As Integer) As Integer
    Private Declare Sub FcDefaultSubstitute Lib "libfontconfig.so.1" (ByVal pattern As IntPtr)
    Private Declare Function FcFontMatch Lib "libfontconfig.so.1" (ByVal config As IntPtr, ByVal pattern As IntPtr, ByRef result As Integer) As IntPtr
    Private Declare Function FcPatternGetString Lib "libfontconfig.so.1" (ByVal pattern As IntPtr, ByVal obj As String, ByVal n As Integer, ByRef value As IntPtr) As Integer
    Private Declare Sub FcPatternDestroy Lib "libfontconfig.so.1" (ByVal pattern As IntPtr)

    Public Function ResolveTypeface(ByVal familyName As String, ByVal isBold As Boolean, ByVal isItalic As Boolean) As PdfSharp.Fonts.FontResolverInfo Implements PdfSharp.Fonts.IFontResolver.ResolveTypeface
        Dim result As Integer
        Dim file As IntPtr
        ' e.g. "Verdana:bold"; kind 0 = FcMatchPattern, the default configuration when config is 0
        Dim pattern As IntPtr = FcNameParse(familyName & If(isBold, ":bold", "") & If(isItalic, ":italic", ""))
        FcConfigSubstitute(IntPtr.Zero, pattern, 0)
        FcDefaultSubstitute(pattern)
        Dim match As IntPtr = FcFontMatch(IntPtr.Zero, pattern, result)
        FcPatternGetString(match, "file", 0, file)
        ' The file path serves as the face name GetFont receives.
        ResolveTypeface = New PdfSharp.Fonts.FontResolverInfo(Marshal.PtrToStringAnsi(file))
        FcPatternDestroy(match)
        FcPatternDestroy(pattern)
    End Function

    Public Function GetFont(ByVal faceName As String) As Byte() Implements PdfSharp.Fonts.IFontResolver.GetFont
        Return IO.File.ReadAllBytes(faceName)
    End Function
End Class
