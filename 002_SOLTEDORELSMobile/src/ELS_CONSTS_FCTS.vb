Partial Module ELS_CONSTS_FCTS

    ' Stand-in value: the maker's feature code key (enableFeature) is not in the repository.
    Public Const FEATURECODEENCRYPTION1 As Integer = &H0

    Public Const REGSET_CHANNEL_0 As String = "06.2E.00.01.D3.91.FF.A4.45.00.00.0A.00.21.65.6A.3C.C6.16.32.F8.56.07.00.18.1D.1C.07.05.B3.87.6B.F8.B6.17.EA.2A.00.1F.41.00.59.7F.3F.88.31.09"

    Public Const REGSET_CHANNEL_1 As String = "06.2E.00.01.D3.91.FF.A4.45.00.00.0A.00.21.74.AD.3C.C6.16.32.F8.56.07.00.18.1D.1C.07.05.B3.87.6B.F8.B6.17.EA.2A.00.1F.41.00.59.7F.3F.88.31.09"

    Public Const REGSET_CHANNEL_2 As String = "06.2E.00.01.29.16.FF.A4.45.00.00.06.00.21.65.6A.CA.83.16.33.3B.35.07.30.18.16.6C.43.40.91.87.6B.F8.B6.17.E9.2A.00.1F.41.00.59.7F.3F.88.31.09"

    Public PATABLE8 As String() = New String() {"19.33.36.3F.8C.84.CA.C0", "19.33.36.3F.50.8A.85.CA", "19.33.36.57.3C.8C.88.85", "19.23.33.27.8F.3C.52.8C", "19.23.33.26.27.8F.57.53", "19.1A.1E.33.26.27.8F.57", "00.6E.20.03.21.0E.1E.26", "6F.00.6E.20.03.21.0E.1E"}


    Public CHANNEL2 As String() = New String() {"656A", "74AD", "63F0", "66E5", "3628", "3B14", "4000", "49D9", "4EC5", "53B1", "589E", "5D8A"}
End Module
