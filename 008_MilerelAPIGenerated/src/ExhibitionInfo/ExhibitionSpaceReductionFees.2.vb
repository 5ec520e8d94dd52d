Imports System.ComponentModel

Imports Milerel.Logging
Imports Milerel.API.Core
Imports CALNENIX.Enumerations

Imports CALNENIX.Common
Imports CALNENIX.Data

Namespace ExhibitionInfo
''' <exclude/>
Partial Public Class ExhibitionSpaceReductionFees
    Inherits BusinessObjectCollection
End Class
End Namespace
