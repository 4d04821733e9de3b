' Stand-in for Vierbit.Basis.clsHourglass, the maker's wait cursor. LiBraSBiblio only declares
' a field of this type, so the class is empty.
Namespace Vierbit.Basis
    Public Class clsHourglass
    End Class
End Namespace
