' The program keeps its state in modules and the registry, and its windows share one message loop:
' tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestCollectionOrderer("FenmeRia.Tests.Kolejnosc_Kolekcji", "FenmeRia.Tests")>

''' <summary>
''' The tests of the started program (the "SQL" collection) come last: the program keeps what its
''' one start set up (connection, operator, windows) for the rest of the process.
''' </summary>
Public Class Kolejnosc_Kolekcji
    Implements ITestCollectionOrderer
    Public Function OrderTestCollections(Kolekcje As IEnumerable(Of Abstractions.ITestCollection)) As IEnumerable(Of Abstractions.ITestCollection) Implements ITestCollectionOrderer.OrderTestCollections
        Return Kolekcje.OrderBy(Function(k) k.DisplayName = "SQL").ThenBy(Function(k) k.DisplayName).ToList()
    End Function
End Class
