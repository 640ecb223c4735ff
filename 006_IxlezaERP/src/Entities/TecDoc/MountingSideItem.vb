' Works out, for one mounting side of a part filter, which of that side's known attribute codes
' the caller actually offers and whether those codes are selected. The constructor fills eight
' fixed code tables, one per MountedSide member, and exposes them both as separate properties and
' through a side-keyed dictionary. It then narrows the requested side's table to the codes present
' in the supplied attribute values, and scans what remains to set SideSelect and SideSelectedAll.
' SideExist, GetCodes and GetCssIsSideDisabled are all derived from that narrowed Codes list, so
' they only mean something once the constructor has finished.
Imports Ixleza.ERP.Entities.TecDoc

Namespace Entities.TecDoc
''' <summary>
''' Each instance is built for exactly one side and does all of its work in the constructor; later
''' callers only read the results.
''' </summary>
Public Class MountingSideItem

    ''' <summary>
    ''' Preconditions: mountingSideAttributesList must not be Nothing, because its Select is called
    ''' unconditionally. Side must be one of the eight declared enum members; otherwise no Case
    ''' matches, Codes stays Nothing and the Select on it throws. An empty attribute list is allowed
    ''' and simply leaves Codes empty.
    ''' </summary>
    Public Sub New(ByVal mountingSideAttributesList As List(Of FilterItemAttributeValue), ByVal side As MountedSide)
        ' Every table is rebuilt for each instance, so changing one instance's lists does not
        ' affect another. Entries are plain strings, later compared by exact, case-sensitive
        ' equality. Repeats within a table are harmless because the intersection step keeps only
        ' one copy.
        ListOfRearRightValues = New List(Of String) From {"103", "193", "DA", "163", "39", "AC", "204", "2", "2", "HE", "78", "195", "A2", "128", "IK", "157", "AF", "176", "IR", "HU", "124", "DE", "110", "240", "HA", "85", "A4", "137", "122", "HP", "152", "RS", "LAE", "A", "KS", "173", "L5", "IN", "104", "158", "O", "220", "EE", "IG", "A3", "205", "127", "221", "175", "AB", "253", "166", "237", "145", "A7", "188", "H", "SS", "139", "LS", "215", "99", "RI", "3", "3", "174", "Z1", "169", "21", "RE", "RO", "L1", "SA", "252", "NL", "41", "AG", "56", "189", "131", "74", "213", "89", "D", "72", "KA", "254", "68", "140", "L6", "46", "192", "207", "249", "MO", "51", "SE", "246", "178", "116", "168", "6", "194", "266", "AN", "164", "5", "5", "RM", "141", "214", "130", "9", "9", "4", "4", "HK", "AU", "106", "212", "LO", "202", "111", "91", "177", "241", "FK", "172", "LE", "HO", "Q", "121", "97", "115", "1", "1", "156", "219", "52", "VH", "RH", "24", "L2", "R", "88", "243", "L4", "VB", "HS", "22", "272", "113", "44", "120", "54", "47", "6", "Z2", "MH", "239", "SH", "236", "75", "216", "20", "GS", "L7", "92", "HG", "KF", "57", "ZV", "FR", "29", "96", "93", "136", "151", "150", "U", "A5", "AS", "82", "AR", "250", "264", "42", "100", "90", "61", "HR", "101", "L3", "S4", "167", "86", "SF", "SW", "43", "38", "AL", "238", "OV", "109", "132", "A6", "222", "80", "SR", "251", "37", "MS", "126", "258", "138", "25", "2", "2", "KR", "NA", "119", "MR", "HT", "234", "170", "KL", "209", "155", "247", "191", "RR", "RU", "HM", "206", "117", "161", "107", "FT", "153", "4", "4", "102", "144", "210", "67", "M", "218", "AE", "148", "7", "7", "66", "235", "63", "TK", "142", "S5", "8", "8", "HD", "48", "114", "233", "ES", "71", "BS", "AO", "84", "244", "FA", "87", "118", "SV", "I", "160", "171", "30", "208", "190", "201", "242", "123", "112", "133", "KG", "5", "5", "1", "1", "62", "211", "FD", "58", "A12", "SG", "AA"}
        ListOfRearLeftValues = New List(Of String) From {"103", "193", "DA", "163", "39", "AC", "204", "2", "2", "HE", "78", "195", "A2", "128", "IK", "157", "AF", "176", "IR", "HU", "124", "DE", "110", "240", "HA", "85", "A4", "137", "122", "HP", "152", "RS", "LAE", "A", "KS", "173", "L5", "IN", "104", "158", "O", "220", "EE", "IG", "A3", "205", "127", "221", "175", "AB", "253", "166", "237", "145", "A7", "188", "H", "SS", "139", "LS", "215", "99", "RI", "3", "3", "174", "Z1", "169", "21", "RE", "L1", "SA", "252", "NL", "41", "AG", "56", "189", "131", "74", "213", "89", "D", "72", "KA", "254", "68", "140", "L6", "46", "192", "207", "249", "MO", "51", "SE", "246", "178", "116", "168", "6", "194", "266", "AN", "164", "5", "5", "RM", "141", "214", "130", "9", "9", "4", "4", "HK", "AU", "106", "212", "LO", "202", "111", "91", "177", "241", "FK", "172", "LE", "HO", "Q", "121", "97", "115", "1", "1", "156", "219", "52", "VH", "24", "L2", "88", "243", "L4", "VB", "HS", "L", "22", "272", "113", "44", "120", "54", "47", "6", "Z2", "MH", "239", "SH", "FS", "236", "75", "216", "20", "LH", "GS", "L7", "92", "HG", "KF", "57", "ZV", "FR", "29", "96", "93", "136", "151", "150", "U", "A5", "AS", "82", "AR", "250", "264", "42", "100", "90", "61", "101", "L3", "S4", "167", "86", "SF", "SW", "HL", "43", "38", "AL", "238", "OV", "109", "132", "A6", "222", "80", "SR", "251", "37", "MS", "126", "258", "138", "25", "A11", "2", "2", "KR", "NA", "119", "HT", "234", "170", "KL", "209", "155", "ML", "247", "191", "RR", "HM", "206", "117", "161", "107", "FT", "153", "4", "4", "102", "144", "210", "67", "M", "218", "AE", "148", "7", "7", "66", "235", "63", "TK", "142", "S5", "8", "8", "HD", "48", "114", "233", "ES", "71", "AO", "84", "244", "FA", "LU", "87", "118", "SV", "I", "160", "171", "30", "208", "190", "201", "242", "123", "112", "133", "KG", "5", "5", "1", "1", "62", "211", "FD", "58", "SG", "AA"}
        ListOfFrontRightValues = New List(Of String) From {"193", "39", "AC", "AH", "204", "2", "2", "165", "78", "195", "105", "128", "IK", "157", "AF", "176", "FE", "217", "124", "159", "DE", "ZL", "240", "69", "73", "85", "137", "122", "152", "RS", "LAE", "A", "KS", "173", "L5", "IN", "104", "FB", "158", "O", "220", "EE", "IG", "205", "127", "221", "175", "FH", "AB", "253", "166", "237", "145", "260", "188", "SS", "139", "LS", "143", "215", "99", "RI", "3", "3", "174", "Z1", "169", "21", "RE", "RO", "L1", "SA", "252", "NL", "41", "VD", "AG", "56", "189", "131", "74", "213", "89", "D", "72", "KA", "254", "68", "140", "L6", "46", "192", "207", "249", "MO", "51", "162", "SE", "246", "178", "116", "168", "6", "6", "194", "266", "AN", "VO", "164", "5", "5", "VM", "RM", "141", "214", "130", "9", "9", "4", "4", "VA", "AU", "106", "212", "LO", "202", "111", "91", "177", "241", "172", "LE", "Q", "121", "97", "115", "1", "1", "156", "219", "52", "VH", "24", "L2", "R", "88", "243", "L4", "VB", "22", "272", "113", "44", "120", "54", "47", "6", "6", "Z2", "MH", "239", "83", "SH", "236", "216", "20", "GS", "L7", "92", "KF", "ST", "59", "ZV", "FR", "29", "96", "93", "136", "151", "150", "U", "A5", "AS", "82", "AR", "264", "42", "100", "90", "61", "101", "L3", "S4", "167", "86", "SF", "SW", "43", "38", "AL", "238", "55", "OV", "109", "132", "A6", "222", "80", "SR", "251", "37", "MS", "126", "258", "VG", "138", "25", "VR", "2", "2", "NA", "119", "MR", "234", "170", "KL", "209", "155", "247", "191", "RR", "RU", "206", "117", "161", "V", "107", "FT", "153", "4", "4", "102", "144", "210", "A1", "67", "M", "218", "AE", "148", "7", "7", "RV", "66", "235", "63", "TK", "142", "S5", "8", "8", "48", "233", "ES", "71", "A10", "BS", "AO", "60", "84", "244", "FA", "87", "118", "SV", "I", "160", "171", "30", "VU", "208", "190", "201", "242", "123", "112", "133", "KG", "5", "5", "1", "1", "211", "FD", "125", "58", "149", "SG", "AA"}
        ListOfFrontLeftValues = New List(Of String) From {"193", "39", "AC", "AH", "204", "2", "2", "165", "78", "195", "105", "128", "IK", "157", "AF", "176", "FE", "217", "124", "159", "DE", "ZL", "240", "69", "73", "85", "137", "122", "152", "RS", "LAE", "A", "KS", "173", "L5", "IN", "104", "FB", "158", "O", "220", "A9", "EE", "IG", "205", "127", "221", "175", "FH", "AB", "253", "166", "237", "145", "188", "SS", "139", "LS", "143", "215", "99", "RI", "3", "3", "174", "Z1", "169", "21", "RE", "L1", "SA", "252", "NL", "41", "VD", "AG", "56", "189", "131", "74", "213", "89", "D", "72", "KA", "254", "68", "140", "L6", "46", "192", "207", "249", "MO", "51", "162", "SE", "246", "178", "116", "168", "6", "6", "194", "266", "AN", "VO", "164", "5", "5", "VM", "RM", "141", "214", "130", "9", "9", "4", "4", "VA", "AU", "106", "212", "LO", "202", "111", "91", "177", "241", "172", "LE", "Q", "121", "97", "115", "1", "1", "156", "219", "52", "VH", "24", "L2", "88", "243", "L4", "VB", "L", "22", "272", "113", "44", "120", "54", "47", "6", "6", "Z2", "MH", "239", "83", "SH", "FS", "236", "LV", "216", "20", "GS", "L7", "92", "KF", "ST", "59", "ZV", "FR", "29", "96", "93", "136", "151", "150", "U", "A5", "AS", "82", "AR", "264", "42", "100", "90", "61", "101", "L3", "S4", "167", "86", "SF", "SW", "43", "38", "AL", "238", "55", "OV", "109", "132", "A6", "222", "80", "SR", "251", "37", "MS", "126", "258", "VG", "138", "25", "2", "2", "NA", "119", "234", "170", "KL", "209", "155", "ML", "247", "191", "RR", "206", "117", "161", "V", "107", "FT", "153", "4", "4", "102", "144", "210", "A1", "67", "VL", "M", "218", "AE", "148", "259", "7", "7", "66", "235", "63", "TK", "142", "S5", "8", "8", "48", "233", "ES", "71", "AO", "60", "84", "244", "FA", "LU", "87", "118", "SV", "I", "160", "171", "30", "VU", "208", "190", "201", "242", "123", "112", "133", "KG", "5", "5", "1", "1", "211", "FD", "58", "149", "SG", "AA"}
        ' The Front, Rear, Left and Right tables are separate literal lists, not unions built from
        ' the corner tables. A code therefore has to be added to each table in which it should
        ' count.
        ListOfFrontValues = New List(Of String) From {"193", "39", "AC", "AH", "204", "2", "2", "165", "78", "195", "105", "128", "IK", "157", "AF", "176", "FE", "217", "124", "159", "DE", "ZL", "240", "69", "73", "85", "137", "122", "152", "RS", "LAE", "A", "KS", "173", "L5", "IN", "104", "FB", "158", "O", "220", "EE", "IG", "205", "127", "221", "175", "FH", "AB", "253", "166", "237", "145", "188", "64", "SS", "139", "LS", "143", "215", "99", "RI", "3", "3", "174", "Z1", "169", "70", "21", "RE", "RO", "L1", "SA", "252", "NL", "41", "VD", "AG", "56", "189", "131", "74", "213", "89", "D", "72", "KA", "254", "68", "140", "L6", "46", "192", "207", "249", "MO", "51", "162", "SE", "246", "178", "116", "168", "6", "6", "F", "194", "266", "AN", "VO", "164", "5", "5", "VM", "RM", "141", "214", "130", "9", "9", "4", "4", "VA", "AU", "106", "212", "LO", "202", "111", "91", "177", "241", "172", "LE", "Q", "121", "97", "115", "1", "1", "156", "219", "52", "VH", "24", "L2", "R", "88", "243", "L4", "VB", "L", "22", "272", "113", "44", "120", "54", "47", "6", "6", "Z2", "MH", "239", "83", "SH", "FS", "236", "216", "20", "GS", "L7", "92", "KF", "ST", "59", "ZV", "FR", "29", "96", "93", "136", "151", "150", "U", "A5", "AS", "82", "AR", "264", "42", "100", "90", "61", "101", "L3", "S4", "167", "86", "SF", "SW", "43", "38", "AL", "238", "55", "OV", "109", "132", "A6", "222", "80", "SR", "251", "37", "MS", "126", "258", "VG", "138", "25", "2", "2", "NA", "119", "MR", "234", "170", "KL", "209", "155", "ML", "247", "191", "RR", "RU", "206", "117", "161", "V", "107", "FT", "153", "4", "4", "102", "144", "210", "A1", "67", "M", "218", "AE", "148", "7", "7", "66", "235", "63", "TK", "142", "S5", "8", "8", "48", "233", "ES", "71", "BS", "AO", "60", "84", "244", "FA", "LU", "87", "118", "SV", "I", "160", "171", "30", "VU", "208", "190", "201", "242", "123", "112", "133", "KG", "5", "5", "1", "1", "211", "FD", "125", "58", "149", "SG", "AA"}
        ListOfRearValues = New List(Of String) From {"103", "193", "DA", "163", "39", "AC", "204", "2", "2", "HE", "78", "195", "A2", "128", "IK", "157", "AF", "176", "IR", "HU", "124", "DE", "110", "240", "HA", "85", "A4", "137", "122", "HP", "152", "RS", "LAE", "A", "KS", "173", "L5", "IN", "104", "158", "O", "220", "EE", "IG", "A3", "205", "127", "221", "175", "AB", "253", "166", "237", "145", "A7", "188", "H", "SS", "139", "LS", "215", "99", "RI", "3", "3", "174", "Z1", "169", "21", "RE", "RO", "L1", "SA", "252", "NL", "41", "AG", "56", "189", "131", "74", "213", "89", "D", "72", "KA", "254", "68", "140", "L6", "46", "192", "207", "249", "MO", "51", "SE", "246", "178", "116", "168", "6", "194", "266", "AN", "164", "5", "5", "RM", "141", "214", "130", "9", "9", "4", "4", "HK", "AU", "106", "212", "LO", "202", "111", "91", "177", "241", "FK", "172", "LE", "HO", "Q", "121", "97", "115", "1", "1", "156", "219", "52", "VH", "24", "L2", "R", "88", "243", "L4", "VB", "HS", "L", "22", "272", "113", "44", "120", "54", "47", "6", "Z2", "MH", "239", "SH", "FS", "236", "75", "216", "20", "GS", "L7", "92", "HG", "KF", "57", "ZV", "FR", "29", "96", "93", "136", "151", "150", "U", "A5", "AS", "82", "AR", "250", "264", "42", "100", "90", "61", "101", "L3", "S4", "167", "86", "SF", "SW", "43", "38", "AL", "238", "OV", "109", "132", "A6", "222", "80", "SR", "251", "37", "MS", "126", "258", "138", "25", "2", "2", "KR", "NA", "119", "MR", "HT", "234", "170", "KL", "209", "155", "ML", "247", "191", "RR", "RU", "HM", "206", "117", "161", "107", "FT", "153", "4", "4", "102", "144", "210", "67", "M", "218", "AE", "148", "7", "7", "66", "235", "63", "TK", "142", "S5", "8", "8", "HD", "48", "114", "233", "ES", "71", "BS", "AO", "84", "244", "FA", "LU", "87", "118", "SV", "I", "160", "171", "30", "208", "190", "201", "242", "123", "112", "133", "KG", "5", "5", "1", "1", "62", "211", "FD", "58", "SG", "AA"}
        ListOfLeftValues = New List(Of String) From {"193", "163", "39", "AC", "AH", "204", "2", "2", "HE", "165", "78", "195", "105", "A2", "128", "IK", "157", "AF", "176", "IR", "HU", "FE", "217", "124", "159", "DE", "110", "ZL", "240", "69", "73", "HA", "85", "A4", "137", "122", "HP", "152", "RS", "LAE", "A", "KS", "173", "L5", "IN", "104", "FB", "158", "O", "220", "EE", "IG", "A3", "205", "127", "221", "175", "FH", "AB", "253", "166", "237", "145", "A7", "188", "H", "SS", "139", "LS", "143", "215", "99", "RI", "3", "3", "174", "Z1", "169", "21", "RE", "L1", "SA", "252", "NL", "41", "VD", "AG", "56", "189", "131", "74", "213", "89", "D", "72", "KA", "254", "68", "140", "L6", "46", "192", "207", "249", "MO", "51", "162", "SE", "246", "178", "116", "168", "6", "6", "194", "266", "AN", "VO", "164", "5", "5", "VM", "RM", "141", "214", "130", "9", "9", "4", "4", "HK", "VA", "AU", "106", "212", "LO", "202", "111", "91", "177", "241", "FK", "172", "LE", "HO", "Q", "121", "97", "115", "1", "1", "156", "219", "52", "VH", "24", "L2", "88", "243", "L4", "VB", "HS", "L", "22", "272", "113", "44", "120", "54", "47", "6", "6", "Z2", "MH", "239", "83", "SH", "FS", "236", "75", "216", "20", "GS", "L7", "92", "HG", "KF", "ST", "59", "57", "ZV", "FR", "29", "96", "93", "136", "151", "150", "U", "A5", "AS", "82", "AR", "250", "264", "42", "100", "90", "61", "101", "L3", "S4", "167", "86", "SF", "SW", "43", "38", "AL", "238", "55", "OV", "109", "132", "A6", "222", "80", "SR", "251", "37", "MS", "126", "258", "VG", "138", "25", "2", "2", "KR", "NA", "119", "HT", "234", "170", "KL", "209", "155", "ML", "247", "191", "RR", "HM", "206", "117", "161", "V", "107", "FT", "153", "4", "4", "102", "144", "210", "A1", "67", "M", "218", "AE", "148", "7", "7", "66", "235", "63", "TK", "142", "S5", "8", "8", "HD", "48", "114", "233", "ES", "71", "AO", "60", "84", "244", "FA", "LU", "87", "118", "SV", "I", "160", "171", "30", "VU", "208", "190", "201", "242", "123", "112", "133", "KG", "5", "5", "1", "1", "62", "211", "FD", "58", "149", "SG", "AA"}
        ListOfRightValues = New List(Of String) From {"193", "163", "39", "AC", "AH", "204", "2", "2", "HE", "165", "78", "195", "105", "A2", "128", "IK", "157", "AF", "176", "IR", "HU", "FE", "217", "124", "159", "DE", "110", "ZL", "240", "69", "73", "HA", "85", "A4", "137", "122", "HP", "152", "RS", "LAE", "A", "KS", "173", "L5", "IN", "104", "FB", "158", "O", "220", "EE", "IG", "A3", "205", "127", "221", "175", "FH", "AB", "253", "166", "237", "145", "A7", "188", "H", "SS", "139", "LS", "143", "215", "99", "RI", "3", "3", "174", "Z1", "169", "21", "RE", "RO", "L1", "SA", "252", "NL", "41", "VD", "AG", "56", "189", "131", "74", "213", "89", "D", "72", "KA", "254", "68", "140", "L6", "46", "192", "207", "249", "MO", "51", "162", "SE", "246", "178", "116", "168", "6", "6", "194", "266", "AN", "VO", "164", "5", "5", "VM", "RM", "141", "214", "130", "9", "9", "4", "4", "HK", "VA", "AU", "106", "212", "LO", "202", "111", "91", "177", "241", "FK", "172", "LE", "HO", "Q", "121", "97", "115", "1", "1", "156", "219", "52", "VH", "24", "L2", "R", "88", "243", "L4", "VB", "HS", "22", "272", "113", "44", "120", "54", "47", "6", "6", "Z2", "MH", "239", "83", "SH", "236", "75", "216", "20", "GS", "L7", "92", "HG", "KF", "ST", "59", "57", "ZV", "FR", "29", "96", "93", "136", "151", "150", "U", "A5", "AS", "82", "AR", "250", "264", "42", "100", "90", "61", "101", "L3", "S4", "167", "86", "SF", "SW", "43", "38", "AL", "238", "55", "OV", "109", "132", "A6", "222", "80", "SR", "251", "37", "MS", "126", "258", "VG", "138", "25", "2", "2", "KR", "NA", "119", "MR", "HT", "234", "170", "KL", "209", "155", "247", "191", "RR", "RU", "HM", "206", "117", "161", "V", "107", "FT", "153", "4", "4", "102", "144", "210", "A1", "67", "M", "218", "AE", "148", "7", "7", "66", "235", "63", "TK", "142", "S5", "8", "8", "HD", "48", "114", "233", "ES", "71", "BS", "AO", "60", "84", "244", "FA", "87", "118", "SV", "I", "160", "171", "30", "VU", "208", "190", "201", "242", "123", "112", "133", "KG", "5", "5", "1", "1", "62", "211", "FD", "125", "58", "149", "SG", "AA"}

        ' The dictionary stores references to the same List instances as the eight properties, so
        ' an edit made through either path is visible through the other. Each member is added
        ' once; a second Add with the same key would throw.
        ListOfMountedSides = New Dictionary(Of MountedSide, List(Of String))
        ListOfMountedSides.Add(MountedSide.RearRight, ListOfRearRightValues)
        ListOfMountedSides.Add(MountedSide.RearLeft, ListOfRearLeftValues)
        ListOfMountedSides.Add(MountedSide.FrontRight, ListOfFrontRightValues)
        ListOfMountedSides.Add(MountedSide.FrontLeft, ListOfFrontLeftValues)
        ListOfMountedSides.Add(MountedSide.Rear, ListOfRearValues)
        ListOfMountedSides.Add(MountedSide.Left, ListOfLeftValues)
        ListOfMountedSides.Add(MountedSide.Right, ListOfRightValues)
        ListOfMountedSides.Add(MountedSide.Front, ListOfFrontValues)

        ' Picks the requested side's table as a starting point only, because the next steps
        ' replace Codes with a filtered copy.
        Select Case side
            Case MountedSide.FrontLeft : Codes = ListOfFrontLeftValues : Exit Select
            Case MountedSide.FrontRight : Codes = ListOfFrontRightValues : Exit Select
            Case MountedSide.RearLeft : Codes = ListOfRearLeftValues : Exit Select
            Case MountedSide.RearRight : Codes = ListOfRearRightValues : Exit Select
            Case MountedSide.Front : Codes = ListOfFrontValues : Exit Select
            Case MountedSide.Rear : Codes = ListOfRearValues : Exit Select
            Case MountedSide.Right : Codes = ListOfRightValues : Exit Select
            Case MountedSide.Left : Codes = ListOfLeftValues : Exit Select
        End Select

        ' Collects the Value of every offered attribute, in order and with duplicates; only codes
        ' found here can survive the next step.
        Dim possibleCodes = mountingSideAttributesList.Select(Function(x) x.Value).ToList()
        ' The ToString projection leaves the strings unchanged. Intersect keeps the table's order,
        ' drops duplicates and uses default string equality, and ToList builds a new list, so
        ' Codes no longer points at the side's table and that table stays intact. Example: table
        ' {"39","AC","2","2"} with offered values {"2","X","39"} gives Codes {"39","2"}.
        Codes = Codes.Select(Function(x) x.ToString).Intersect(possibleCodes).ToList()

        ' Starts as True so that the loop can only clear it. With no surviving codes it stays True
        ' even though nothing is selected, while SideSelect keeps its default of False.
        SideSelectedAll = True

        ' Worked case: surviving codes {"39","2"} with only "39" selected give SideSelect True and
        ' SideSelectedAll False; with both selected, both flags are True.
        For Each code In Codes
            ' Find returns the first attribute whose Value equals the code, so if several
            ' attributes share a value, only the first one's selection state is used.
            Dim atr = mountingSideAttributesList.Find(Function(x) x.Value = code)

            ' SideSelect is never reset to False here, so a single selected code is enough to mark
            ' the side as at least partly selected.
            If atr.IsSelected Then
                SideSelect = True
            Else
                ' A single unselected code clears SideSelectedAll for good. The loop keeps going
                ' so that a later code can still set SideSelect.
                SideSelectedAll = False
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns True whatever it is given; none of its parameters are read.
    ''' </summary>
    Private Function IsSideSelectedAll(ByVal mountingSideAttributesList As List(Of FilterItemAttributeValue), ByVal side As MountedSide, ByVal existSide As Boolean) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The eight table properties hold the full, unfiltered tables set in the constructor. They are
    ''' public and settable, but reassigning them after construction changes neither Codes nor the
    ''' selection flags.
    ''' </summary>
    Public Property ListOfRearRightValues As List(Of String)
    Public Property ListOfRearLeftValues As List(Of String)
    Public Property ListOfFrontRightValues As List(Of String)
    Public Property ListOfFrontLeftValues As List(Of String)
    Public Property ListOfFrontValues As List(Of String)
    Public Property ListOfRearValues As List(Of String)
    Public Property ListOfLeftValues As List(Of String)
    Public Property ListOfRightValues As List(Of String)
    ''' <summary>
    ''' Keyed by every MountedSide member; each value is the same list object as the matching table
    ''' property.
    ''' </summary>
    Public Property ListOfMountedSides As Dictionary(Of MountedSide, List(Of String))

    ''' <summary>
    ''' Returns an empty string for a side with at least one offered code and the given class name
    ''' otherwise. A caller can append the result to a class attribute so that only sides without
    ''' codes are marked disabled.
    ''' </summary>
    Public Function GetCssIsSideDisabled(ByVal className As String) As String
        Return If(Me.SideExist, "", className)
    End Function
    ''' <summary>
    ''' Joins the filtered codes in table order. Example: Codes {"39","2"} gives "39,2" with the
    ''' default separator, and an empty Codes list gives an empty string.
    ''' </summary>
    Public Function GetCodes(Optional separator As String = ",") As String
        Return String.Join(separator, Me.Codes)
    End Function
    ''' <summary>
    ''' True when at least one code from the side's table appears among the offered attribute
    ''' values. It reads Codes on every call, so it reflects any later replacement of that list.
    ''' </summary>
    Public ReadOnly Property SideExist As Boolean
        Get
            ' Counts the filtered list, so a code repeated in the table counts only once.
            Return Codes.Count > 0
        End Get
    End Property
    ''' <summary>
    ''' True when every surviving code is selected, including the case where no codes survive.
    ''' </summary>
    Public Property SideSelectedAll As Boolean

    ''' <summary>
    ''' True when at least one surviving code is selected; it stays False when none survive.
    ''' </summary>
    Public Property SideSelect As Boolean
    ''' <summary>
    ''' Holds the side's codes that the caller actually offered, without repeats. Replacing it from
    ''' outside changes SideExist, GetCodes and GetCssIsSideDisabled but not the two selection
    ''' flags.
    ''' </summary>
    Public Property Codes As List(Of String)

    ''' <summary>
    ''' Members take the implicit values 0 to 7 in declaration order, so reordering them changes the
    ''' numbers that any caller stores or passes.
    ''' </summary>
    Public Enum MountedSide
        RearRight
        RearLeft
        FrontRight
        FrontLeft
        Right
        Left
        Front
        Rear
    End Enum

End Class
End Namespace
