''' <summary>
''' Base of a package's add-in, which Paquet.AddinHook creates by reflection from the AzPaquet.Addin
''' text "Assembly.Name.Namespace.Type".
''' </summary>
Public MustInherit Class Addin
End Class
