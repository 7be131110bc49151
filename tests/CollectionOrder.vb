<Assembly: Xunit.TestCollectionOrderer("FuturesLibrary.Tests.ByName", "FuturesLibrary.Tests")>
''' <summary>
''' Runs the test classes in the order of their names, so that posting, which closes every open
''' deal in the database, comes after the reports that read the shared deals.
''' </summary>
Public Class ByName
    Implements Xunit.ITestCollectionOrderer

    Public Function OrderTestCollections(ByVal testCollections As IEnumerable(Of Xunit.Abstractions.ITestCollection)) As IEnumerable(Of Xunit.Abstractions.ITestCollection) Implements Xunit.ITestCollectionOrderer.OrderTestCollections
        Return testCollections.OrderBy(Function(c) c.DisplayName)
    End Function

End Class
