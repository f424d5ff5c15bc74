' Stand-in (see README.md): placeholder until filled.
Namespace StubPlaceholder_SlimDX
End Namespace
