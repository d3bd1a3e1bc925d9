' Declares shared enums and a callback delegate: a collection-change action kind, a bit-flag
' shopping-list filter whose All combines its three flags, and optional-part states.
#Region "Compatability"
Namespace Compatibility
Public Enum NotifyCollectionChangedAction
    Add = 0
    Remove = 1
    Move = 3

End Enum
End Namespace
#End Region

Namespace ManufacturingCore
Public Delegate Function ForEachCallback(ByVal Item As Object, ByVal Parameter As Object) As Boolean


Public Enum ShoppingListFilter As Byte
    None = 0
    GetSmallerThanEqualToZero = 1
    VirtualParts = 2
    Assemblies = 4
    All = 7
End Enum

Public Enum AssemblyPartOptional As Byte
    IsNotOptional = 0
    IsOptional = 1
    IsOptionalIncludeByDefault = 2
End Enum


End Namespace
