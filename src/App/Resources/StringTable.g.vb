Imports System.Runtime.InteropServices

Namespace App.Resources
<StructLayout(LayoutKind.Auto, CharSet:=CharSet.Auto)> _
Class StringTable
    Friend Shared CachedStrings(79) As String
    Friend Shared EncodedBytes() As Byte

    Private Shared Function ReadString(index As Integer, offset As Integer, count As Integer) As String
        Dim value As String = System.Text.Encoding.UTF8.GetString(EncodedBytes, offset, count)
        CachedStrings(index) = value
        Return value
    End Function

    Public Shared Function GetString0() As String
        Return If(CachedStrings(0), ReadString(0, 0, 11))
    End Function

    Public Shared Function GetString1() As String
        Return If(CachedStrings(1), ReadString(1, 11, 15))
    End Function

    Public Shared Function GetString2() As String
        Return If(CachedStrings(2), ReadString(2, 26, 17))
    End Function

    Public Shared Function GetString3() As String
        Return If(CachedStrings(3), ReadString(3, 43, 14))
    End Function

    Public Shared Function GetString4() As String
        Return If(CachedStrings(4), ReadString(4, 57, 15))
    End Function

    Public Shared Function GetString5() As String
        Return If(CachedStrings(5), ReadString(5, 72, 11))
    End Function

    Public Shared Function GetString6() As String
        Return If(CachedStrings(6), ReadString(6, 83, 18))
    End Function

    Public Shared Function GetString7() As String
        Return If(CachedStrings(7), ReadString(7, 101, 2))
    End Function

    Public Shared Function GetString8() As String
        Return If(CachedStrings(8), ReadString(8, 103, 4))
    End Function

    Public Shared Function GetString9() As String
        Return If(CachedStrings(9), ReadString(9, 107, 0))
    End Function

    Public Shared Function GetString10() As String
        Return If(CachedStrings(10), ReadString(10, 107, 3))
    End Function

    Public Shared Function GetString11() As String
        Return If(CachedStrings(11), ReadString(11, 110, 6))
    End Function

    Public Shared Function GetString12() As String
        Return If(CachedStrings(12), ReadString(12, 116, 9))
    End Function

    Public Shared Function GetString13() As String
        Return If(CachedStrings(13), ReadString(13, 125, 8))
    End Function

    Public Shared Function GetString14() As String
        Return If(CachedStrings(14), ReadString(14, 133, 4))
    End Function

    Public Shared Function GetString15() As String
        Return If(CachedStrings(15), ReadString(15, 137, 7))
    End Function

    Public Shared Function GetString16() As String
        Return If(CachedStrings(16), ReadString(16, 144, 21))
    End Function

    Public Shared Function GetString17() As String
        Return If(CachedStrings(17), ReadString(17, 165, 11))
    End Function

    Public Shared Function GetString18() As String
        Return If(CachedStrings(18), ReadString(18, 176, 7))
    End Function

    Public Shared Function GetString19() As String
        Return If(CachedStrings(19), ReadString(19, 183, 8))
    End Function

    Public Shared Function GetString20() As String
        Return If(CachedStrings(20), ReadString(20, 191, 21))
    End Function

    Public Shared Function GetString21() As String
        Return If(CachedStrings(21), ReadString(21, 212, 35))
    End Function

    Public Shared Function GetString22() As String
        Return If(CachedStrings(22), ReadString(22, 247, 6))
    End Function

    Public Shared Function GetString23() As String
        Return If(CachedStrings(23), ReadString(23, 253, 21))
    End Function

    Public Shared Function GetString24() As String
        Return If(CachedStrings(24), ReadString(24, 274, 10))
    End Function

    Public Shared Function GetString25() As String
        Return If(CachedStrings(25), ReadString(25, 284, 20))
    End Function

    Public Shared Function GetString26() As String
        Return If(CachedStrings(26), ReadString(26, 304, 6))
    End Function

    Public Shared Function GetString27() As String
        Return If(CachedStrings(27), ReadString(27, 310, 9))
    End Function

    Public Shared Function GetString28() As String
        Return If(CachedStrings(28), ReadString(28, 319, 16))
    End Function

    Public Shared Function GetString29() As String
        Return If(CachedStrings(29), ReadString(29, 335, 20))
    End Function

    Public Shared Function GetString30() As String
        Return If(CachedStrings(30), ReadString(30, 355, 8))
    End Function

    Public Shared Function GetString31() As String
        Return If(CachedStrings(31), ReadString(31, 363, 6))
    End Function

    Public Shared Function GetString32() As String
        Return If(CachedStrings(32), ReadString(32, 369, 13))
    End Function

    Public Shared Function GetString33() As String
        Return If(CachedStrings(33), ReadString(33, 382, 4))
    End Function

    Public Shared Function GetString34() As String
        Return If(CachedStrings(34), ReadString(34, 386, 13))
    End Function

    Public Shared Function GetString35() As String
        Return If(CachedStrings(35), ReadString(35, 399, 2))
    End Function

    Public Shared Function GetString36() As String
        Return If(CachedStrings(36), ReadString(36, 401, 12))
    End Function

    Public Shared Function GetString37() As String
        Return If(CachedStrings(37), ReadString(37, 413, 7))
    End Function

    Public Shared Function GetString38() As String
        Return If(CachedStrings(38), ReadString(38, 420, 11))
    End Function

    Public Shared Function GetString39() As String
        Return If(CachedStrings(39), ReadString(39, 431, 6))
    End Function

    Public Shared Function GetString40() As String
        Return If(CachedStrings(40), ReadString(40, 437, 16))
    End Function

    Public Shared Function GetString41() As String
        Return If(CachedStrings(41), ReadString(41, 453, 5))
    End Function

    Public Shared Function GetString42() As String
        Return If(CachedStrings(42), ReadString(42, 458, 14))
    End Function

    Public Shared Function GetString43() As String
        Return If(CachedStrings(43), ReadString(43, 472, 6))
    End Function

    Public Shared Function GetString44() As String
        Return If(CachedStrings(44), ReadString(44, 478, 10))
    End Function

    Public Shared Function GetString45() As String
        Return If(CachedStrings(45), ReadString(45, 488, 5))
    End Function

    Public Shared Function GetString46() As String
        Return If(CachedStrings(46), ReadString(46, 493, 7))
    End Function

    Public Shared Function GetString47() As String
        Return If(CachedStrings(47), ReadString(47, 500, 10))
    End Function

    Public Shared Function GetString48() As String
        Return If(CachedStrings(48), ReadString(48, 510, 7))
    End Function

    Public Shared Function GetString49() As String
        Return If(CachedStrings(49), ReadString(49, 517, 9))
    End Function

    Public Shared Function GetString50() As String
        Return If(CachedStrings(50), ReadString(50, 526, 10))
    End Function

    Public Shared Function GetString51() As String
        Return If(CachedStrings(51), ReadString(51, 536, 1))
    End Function

    Public Shared Function GetString52() As String
        Return If(CachedStrings(52), ReadString(52, 537, 12))
    End Function

    Public Shared Function GetString53() As String
        Return If(CachedStrings(53), ReadString(53, 549, 12))
    End Function

    Public Shared Function GetString54() As String
        Return If(CachedStrings(54), ReadString(54, 561, 9))
    End Function

    Public Shared Function GetString55() As String
        Return If(CachedStrings(55), ReadString(55, 570, 4))
    End Function

    Public Shared Function GetString56() As String
        Return If(CachedStrings(56), ReadString(56, 574, 10))
    End Function

    Public Shared Function GetString57() As String
        Return If(CachedStrings(57), ReadString(57, 584, 12))
    End Function

    Public Shared Function GetString58() As String
        Return If(CachedStrings(58), ReadString(58, 596, 13))
    End Function

    Public Shared Function GetString59() As String
        Return If(CachedStrings(59), ReadString(59, 609, 8))
    End Function

    Public Shared Function GetString60() As String
        Return If(CachedStrings(60), ReadString(60, 617, 10))
    End Function

    Public Shared Function GetString61() As String
        Return If(CachedStrings(61), ReadString(61, 627, 22))
    End Function

    Public Shared Function GetString62() As String
        Return If(CachedStrings(62), ReadString(62, 649, 7))
    End Function

    Public Shared Function GetString63() As String
        Return If(CachedStrings(63), ReadString(63, 656, 10))
    End Function

    Public Shared Function GetString64() As String
        Return If(CachedStrings(64), ReadString(64, 666, 18))
    End Function

    Public Shared Function GetString65() As String
        Return If(CachedStrings(65), ReadString(65, 684, 17))
    End Function

    Public Shared Function GetString66() As String
        Return If(CachedStrings(66), ReadString(66, 701, 48))
    End Function

    Public Shared Function GetString67() As String
        Return If(CachedStrings(67), ReadString(67, 749, 21))
    End Function

    Public Shared Function GetString68() As String
        Return If(CachedStrings(68), ReadString(68, 770, 2))
    End Function

    Public Shared Function GetString69() As String
        Return If(CachedStrings(69), ReadString(69, 772, 36))
    End Function

    Public Shared Function GetString70() As String
        Return If(CachedStrings(70), ReadString(70, 808, 8))
    End Function

    Public Shared Function GetString71() As String
        Return If(CachedStrings(71), ReadString(71, 816, 17))
    End Function

    Public Shared Function GetString72() As String
        Return If(CachedStrings(72), ReadString(72, 833, 1))
    End Function

    Public Shared Function GetString73() As String
        Return If(CachedStrings(73), ReadString(73, 834, 10))
    End Function

    Public Shared Function GetString74() As String
        Return If(CachedStrings(74), ReadString(74, 844, 10))
    End Function

    Public Shared Function GetString75() As String
        Return If(CachedStrings(75), ReadString(75, 854, 21))
    End Function

    Public Shared Function GetString76() As String
        Return If(CachedStrings(76), ReadString(76, 875, 30))
    End Function

    Public Shared Function GetString77() As String
        Return If(CachedStrings(77), ReadString(77, 905, 28))
    End Function

    Public Shared Function GetString78() As String
        Return If(CachedStrings(78), ReadString(78, 933, 26))
    End Function

    Public Shared Function GetString79() As String
        Return If(CachedStrings(79), ReadString(79, 959, 35))
    End Function

    Shared Sub New()
        EncodedBytes = New Byte() {230, 196, 201, 205, 199, 193, 203, 141, 140, 141, 142, 214, 207, 201, 251, 200, 211, 213, 212, 220, 200, 218, 208, 157, 143, 147, 139, 145, 193, 222, 218, 234, 231, 234, 240, 229, 235, 249, 233, 225, 162, 190, 160, 186, 166, 240, 237, 235, 197, 246, 247, 253, 255, 243, 188, 160, 178, 168, 176, 230, 255, 249, 203, 246, 154, 158, 132, 134, 153, 207, 209, 205, 217, 195, 131, 145, 147, 139, 139, 146, 218, 198, 216, 194, 222, 146, 147, 153, 147, 159, 132, 152, 155, 146, 152, 154, 164, 172, 232, 244,
            238, 244, 236, 237, 232, 233, 234, 241, 232, 247, 135, 169, 181, 168, 189, 189, 151, 172, 153, 179, 179, 177, 188, 180, 178, 147, 189, 166, 75, 73, 68, 76, 74, 31, 2, 29, 18, 29, 0, 98, 74, 72, 87, 64, 4, 27, 123, 85, 81, 76, 89, 29, 102, 91, 89, 66, 22, 115, 81, 65, 111, 104, 124, 108, 106, 49, 44, 89, 103, 113, 109, 104, 104, 102, 112, 96, 50, 126, 106, 107, 113, 109, 53, 61, 58, 118, 98, 99, 121, 101, 61, 125, 30, 31, 24, 26, 84, 64, 67, 7,
            22, 1, 23, 14, 20, 11, 0, 75, 25, 20, 21, 86, 52, 43, 62, 93, 37, 28, 2, 29, 18, 87, 53, 0, 62, 36, 11, 37, 33, 60, 41, 109, 3, 54, 52, 46, 5, 6, 0, 101, 30, 50, 57, 53, 49, 56, 47, 17, 51, 49, 53, 61, 100, 17, 38, 48, 207, 220, 201, 219, 203, 143, 206, 212, 130, 233, 244, 227, 134, 240, 203, 215, 214, 223, 244, 208, 208, 212, 240, 220, 208, 214, 220, 128, 222, 195, 192, 197, 249, 177, 167, 166, 228, 251, 238, 250, 237, 241, 236, 229,
            168, 228, 235, 232, 246, 249, 220, 252, 237, 252, 239, 242, 255, 246, 176, 229, 243, 239, 224, 248, 164, 132, 156, 128, 136, 150, 165, 142, 141, 141, 206, 168, 133, 136, 138, 175, 174, 185, 216, 184, 139, 139, 147, 190, 158, 156, 131, 148, 178, 158, 149, 153, 165, 172, 187, 165, 172, 140, 163, 163, 164, 170, 167, 130, 169, 169, 162, 172, 189, 151, 177, 183, 181, 147, 189, 191, 183, 191, 156, 190, 177, 164, 152, 186, 77, 88, 68, 95, 111, 76, 77, 73, 117, 74, 78, 69, 73, 80, 87, 108,
            126, 108, 81, 87, 90, 80, 75, 29, 102, 90, 68, 93, 83, 116, 85, 69, 126, 98, 103, 103, 90, 102, 97, 104, 34, 43, 109, 104, 104, 41, 45, 86, 110, 122, 108, 108, 109, 92, 76, 72, 50, 102, 99, 112, 113, 114, 52, 61, 7, 2, 6, 71, 71, 44, 0, 2, 17, 6, 51, 4, 8, 3, 68, 49, 31, 9, 21, 16, 16, 30, 8, 24, 63, 28, 20, 4, 26, 18, 58, 16, 57, 63, 104, 5, 43, 57, 41, 33, 15, 44, 36, 32, 42, 11, 43, 50, 122, 24, 8, 12,
            122, 43, 52, 52, 33, 125, 25, 50, 57, 57, 50, 39, 199, 230, 201, 192, 192, 238, 217, 217, 205, 224, 204, 206, 213, 194, 199, 202, 212, 221, 209, 222, 144, 214, 210, 212, 143, 196, 217, 223, 233, 218, 221, 219, 230, 238, 254, 236, 226, 248, 229, 227, 221, 238, 225, 249, 234, 226, 242, 224, 246, 236, 241, 247, 193, 242, 243, 249, 243, 255, 228, 227, 227, 242, 227, 252, 132, 180, 139, 153, 155, 131, 131, 154, 129, 147, 149, 149, 143, 138, 129, 132, 137, 151, 151, 142,
            147, 144, 152, 156, 158, 135, 153, 156, 147, 155, 155, 155, 173, 170, 171, 168, 170, 225, 169, 181, 167, 162, 163, 160, 162, 171, 176, 235, 191, 163, 189, 152, 171, 171, 179, 185, 183, 160, 187, 149, 179, 164, 191, 161, 69, 91, 105, 89, 94, 1, 73, 85, 71, 98, 85, 85, 73, 100, 101, 97, 123, 78, 76, 86, 125, 126, 120, 29, 126, 103, 26, 93, 95, 84, 81, 91, 121, 110, 40, 107, 97, 125, 126, 98, 117, 102, 100, 43, 75, 110, 119, 118, 115, 117, 127, 57, 77, 87, 68, 61,
            84, 122, 124, 116, 101, 64, 117, 97, 9, 3, 82, 73, 21, 95, 17, 77, 21, 10, 14, 5, 9, 16, 23, 69, 28, 9, 23, 20, 94, 30, 31, 28, 22, 93, 21, 9, 19, 87, 27, 7, 106, 42, 43, 40, 42, 35, 56, 99, 39, 59, 37, 111, 102, 60, 116, 56, 122, 44, 49, 55, 58, 48, 43, 117, 33, 122, 112, 50, 58, 56, 39, 48, 206, 133, 165, 163, 252, 218, 194, 195, 203, 205, 199, 129, 210, 206, 201, 192, 128, 155, 195, 137, 195, 159, 147, 157, 215, 223, 209, 193,
            197, 210, 208, 149, 254, 226, 229, 236, 174, 244, 189, 240, 206, 236, 231, 242, 168, 243, 252, 241, 207, 245, 243, 247, 241, 232, 242, 189, 247, 225, 226, 254, 228, 173, 180, 152, 224, 199, 196, 201, 162, 138, 154, 136, 142, 195, 221, 193, 202, 199, 169, 138, 158, 154, 148, 217, 195, 223, 208, 221, 177, 163, 165, 189, 147, 132, 135, 161, 162, 170, 166, 251, 189, 170, 175, 190, 226, 254, 224, 237, 230, 132, 148, 144, 150, 190, 171, 170, 138, 183, 189, 179, 224, 160, 181, 178, 165, 132, 189, 187,
            73, 78, 97, 71, 71, 91, 12, 16, 2, 116, 73, 79, 96, 72, 86, 72, 73, 100, 106, 92, 93, 74, 78, 78, 91, 69, 85, 119, 89, 69, 89, 118, 120, 110, 105, 125, 107, 88, 101, 99, 68, 108, 114, 108, 117, 88, 87, 96, 127, 82, 118, 119, 123, 109, 89, 101, 113, 118, 96, 101, 127, 120, 122, 69, 24, 4, 24, 12, 28, 27, 21, 77, 1, 2, 14, 65, 9, 9, 8, 28, 90, 25, 29, 89, 13, 26, 8, 93, 6, 28, 80, 63, 25, 3, 28, 28, 36, 44}
        For index As Integer = 0 To EncodedBytes.Length - 1
            EncodedBytes(index) = CByte((EncodedBytes(index) Xor index Xor 170) And &HFF)
        Next
    End Sub
End Class
End Namespace
