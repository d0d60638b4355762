Option Strict Off
Option Explicit On 
Imports Microsoft.VisualBasic
Imports System
Imports System.Math

Namespace LANROVEL
''' <summary>
''' Holds program-wide state as public module fields, plus plain value structures for points, lines,
''' machine control settings and program blocks. Any code in the namespace reads and writes these
''' fields directly, and they start at zero or Nothing until assigned. In these files, langue set to
''' 1 selects English text, and cheminapply gives the folder for the licence file. The tiretspe
''' arrays act as custom dash patterns for the drawing routines.
''' </summary>
Module Module1
    Public langue As Short
    Public nomprop As String
    Public clickoutil As Short
    Public outil As Short
    Public radians As Single
    Public degrées As Single
    Public outilast As Short
    Public entlast As Short
    Public programmecourant As String
    Public cheminapply As String
    Public lnom As Short
    Public lic As Short
    Public Perreur As String
    Public Stopdesin As Short
    Public similzoom As Short
    ''' <summary>
    ''' VB upper bounds are inclusive, so (5, 2) gives 6 rows of 3 values.
    ''' </summary>
    Public XYCORDO(5, 2) As Single
    ''' <summary>
    ''' 10001 rows of 13 strings each, all Nothing until filled.
    ''' </summary>
    Public textcotationtransfert(10000, 12) As String
    Public op(10000) As Single
    ''' <summary>
    ''' The drawing routines assign these as-is to Pen.DashPattern, so their values at draw time set
    ''' the dash and gap lengths, which GDI+ scales by pen width; tiretspe and tiretspe3 hold two
    ''' entries and tiretspe2 holds four.
    ''' </summary>
    Public tiretspe(1) As Single
    Public tiretspe2(3) As Single
    Public tiretspe3(1) As Single

    ''' <summary>
    ''' As structures, assigning a CadLine copies both of its points rather than sharing them.
    ''' </summary>
    Public Structure CadLine
        Public p1 As CadPoint
        Public p2 As CadPoint
    End Structure

    Public Structure CadPoint
        Public X As Single
        Public Y As Single
    End Structure

    Public Structure Cadcontrol
        Public ABSOLUE As Short
        Public PERCAGE As Short
        Public CORRECTION As Short
        Public OUTIL As Short
        Public F As Single
        Public S As Short
        Public T As Short
        Public D As Short
    End Structure

    Public Structure Cadprog
        Public X As Single
        Public Y As Single
        Public Z As Single
        Public G As Short
        Public EB As Single
        Public EF As Single
        Public R As Single
        Public P As Single
        Public Q As Single
        Public K As Single
        Public I As Single
        Public j As Single
        Public D As Short
        Public M6 As Short
        Public M3 As Short
        Public ER As Single
        Public T As Short
        Public PERCAGE As Short
        Public RETOURG77 As Short
        Public pocheg45 As Short
        Public pocheg45EX As Single
        Public pocheg45EY As Single
        Public pocheg45r As Single
        Public pocheg87 As Short
        Public pocheg87EX As Single
        Public pocheg87EY As Single
        Public pocheg87r As Single
        Public Appeldecycleg79 As Short
        Public decalageorigine As Short
        Public M98 As Short
        Public M98P As Short
        Public M98L As Short
        Public ND As Short
        Public NF As Short
        Public Gtournage As Short
    End Structure
  
End Module
End Namespace
