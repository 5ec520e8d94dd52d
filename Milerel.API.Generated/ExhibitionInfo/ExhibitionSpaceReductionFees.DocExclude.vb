Imports System.ComponentModel

Imports Milerel.Logging
Imports Milerel.API.Core
Imports TIMSS.Enumerations

Imports TIMSS.Common
Imports TIMSS.Data

Namespace ExhibitionInfo
''' <exclude/>
Partial Public Class ExhibitionSpaceReductionFees
    Inherits BusinessObjectCollection
End Class
End Namespace
