''' <summary>
''' Declares one global clsRTF field, which stays Nothing until assigned.
''' </summary>
Module modRTFLib

    Public RTFToText As Lorbeto.clsRTF
End Module
