' Declares module-level shared state and plain value structures for the rest of the namespace:
' fixed-size arrays, counters, current-program strings, and structures that group per-record
' fields. Module members are shared and reachable without qualification from any code in the
' namespace, so every reader and writer sees the same values. Array bounds are inclusive upper
' indices, so each array holds one more element per dimension than its declared bound.
Namespace SIMUL_CNC
Module ModuleStructure
    ''' <summary>
    ''' Declared bounds (5, 2) give 6 rows by 3 columns.
    ''' </summary>
    Public XYCORDO(5, 2) As Single

    ''' <summary>
    ''' Holds 10001 rows of 13 string columns; any index above 10000 or 12 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public textcotationtransfert(10000, 12) As String
    Public LigneEnCours As Integer
    ''' <summary>
    ''' Separate storage from the Cadcontrol field of the same name; setting one does not change the
    ''' other.
    ''' </summary>
    Public g17g18g19 As Integer = 0
    Public LigneCT As LinesCounter
    Public langue As Int32
    Public nomprop, Messages As String
    Public Stopdesin As Integer
    Public clickoutil As Integer
    Public op(10000) As Single
    Public outil As Integer
    Public radians, degrées As Single
    ''' <summary>
    ''' These arrays hold 2, 4 and 2 elements. Module_graphique assigns them as custom dash
    ''' patterns: tiretspe3 for styles 2 and 3 of dessine, tiretspe for style 4, and tiretspe2 for
    ''' style 5.
    ''' </summary>
    Public tiretspe(1), tiretspe2(3), tiretspe3(1) As Single
    Public similzoom As Integer
    Public outilast, entlast As Integer
    Public programmecourant, cheminapply As String
    Public Noteprogramme As String
    Public lnom, lic As Integer
    Public Perreur As String
    Public GlobalTargetPoint As Point3D
    Public trajectprogress As Long

    Structure CadPoint
        Public X As Single
        Public Y As Single
    End Structure
    ''' <summary>
    ''' CadLine embeds two CadPoint values, so copying a line copies both endpoints.
    ''' </summary>
    Structure CadLine
        Public p1 As CadPoint
        Public p2 As CadPoint
    End Structure
    Structure Cadcontrol
        Public ABSOLUE As Integer
        Public PERCAGE As Integer

        Public CORRECTION As Integer
        Public OUTIL As Integer

        Public F As Single
        Public S As Integer
        Public T As Integer

        Public g17g18g19 As Integer
        Public D As Integer

    End Structure
    ''' <summary>
    ''' Cadprog is a Structure, so reading an element from an array yields a copy. Fields changed on
    ''' that copy do not reach the array element.
    ''' </summary>
    Structure Cadprog


        Public X As Single
        Public Y As Single
        Public Z As Single
        Public ANGLE As Single
        Public G As Integer


        Public EB As Single
        Public EF As Single
        Public R As Single
        Public P As Single
        Public Q As Single
        Public K As Single
        Public I As Single
        Public j As Single
        Public D As Integer

        Public M6 As Integer
        Public M3 As Integer
        Public ER As Single
        Public T As Integer
        Public PERCAGE As Integer
        Public RETOURG77 As Integer
        'cycles

        Public pocheg45 As Integer
        Public pocheg45EX As Single
        Public pocheg45EY As Single
        Public pocheg45r As Single

        Public pocheg87 As Short
        Public pocheg87EX As Single
        Public pocheg87EY As Single
        Public pocheg87r As Single
        Public Appeldecycleg79 As Integer
        Public decalageorigine As Integer

        Public M98 As Integer
        Public M98P As Integer
        Public M98L As Integer
        Public ND As Integer ' num debut
        Public NF As Integer ' numfin
        Public Gtournage As Integer
    End Structure


End Module
End Namespace
