''' <summary>The four calculator modes: the arithmetic alone (Standard, Scientific), or with a tape
''' (Business) or a data set (Statistics) that Enter adds to and F3 reads.</summary>
Friend Class frmStandard
    Inherits CalculatorWindow

    Public Sub New()
        MyBase.New(31, keepsEntries:=False)
    End Sub
End Class

Friend Class frmScientific
    Inherits CalculatorWindow

    Public Sub New()
        MyBase.New(32, keepsEntries:=False)
    End Sub
End Class

Friend Class frmBusiness
    Inherits CalculatorWindow

    Public Sub New()
        MyBase.New(33, keepsEntries:=True)
    End Sub

    ''' <summary>The tape and its total.</summary>
    Protected Overrides Sub ReadEntries()
        Call New frmInv().Read(Me, GetMsg(15), Entries.Select(AddressOf Arithmetic.Format).Concat({GetMsg(9) & " " & Arithmetic.Format(Entries.Sum())}))
    End Sub
End Class

Friend Class frmStatistics
    Inherits CalculatorWindow

    Public Sub New()
        MyBase.New(34, keepsEntries:=True)
    End Sub

    ''' <summary>Count, sum and mean of the data; the mean of no data is 0.</summary>
    Protected Overrides Sub ReadEntries()
        Dim sum = Entries.Sum()
        Call New frmStatResult().Read(Me, GetMsg(16), {GetMsg(10) & " " & Entries.Count, GetMsg(11) & " " & Arithmetic.Format(sum),
            GetMsg(12) & " " & Arithmetic.Format(If(Entries.Count = 0, 0, sum / Entries.Count))})
    End Sub
End Class
