' Stand-in (see README.md): placeholder until filled.
Namespace StubPlaceholder_AutoCAD
End Namespace
