' Stand-ins for vendor parts of which the calculator calls nothing: the preference file and
' directory manager controls (hostable, and no more) and the BabelizeCS class.
Namespace AxPREFERENCEFILEMANAGERLib
    Public Class AxPreferenceFileManager
        Inherits HostableControl
    End Class
End Namespace

Namespace AxDIRECTORYMANAGERLib
    Public Class AxDirectoryManager
        Inherits HostableControl
    End Class
End Namespace

Namespace BabelizeCS
    Public Class BabelizeCS
    End Class
End Namespace
