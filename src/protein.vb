''' <summary>
''' One protein of the sequence list: prseq holds its residue letters at 1 to nr, with "-" at 0
''' and nr + 1; prpm(i, j) is the mass of the i residues that start at j.
''' </summary>
Public Structure protein
    Public prseq() As Char
    Public prpm(,) As Double
End Structure
