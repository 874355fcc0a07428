''' <summary>
''' GST state codes of the Indian states and union territories, looked up by name.
''' </summary>
Module StateList

    Private ReadOnly _codes As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"Jammu and Kashmir", "01"}, {"Himachal Pradesh", "02"}, {"Punjab", "03"}, {"Chandigarh", "04"},
        {"Uttarakhand", "05"}, {"Uttaranchal", "05"}, {"Haryana", "06"}, {"Delhi", "07"}, {"Rajasthan", "08"},
        {"Uttar Pradesh", "09"}, {"Bihar", "10"}, {"Sikkim", "11"}, {"Arunachal Pradesh", "12"},
        {"Nagaland", "13"}, {"Manipur", "14"}, {"Mizoram", "15"}, {"Tripura", "16"}, {"Meghalaya", "17"},
        {"Assam", "18"}, {"West Bengal", "19"}, {"Jharkhand", "20"}, {"Odisha", "21"}, {"Orissa", "21"},
        {"Chhattisgarh", "22"}, {"Madhya Pradesh", "23"}, {"Gujarat", "24"}, {"Daman and Diu", "25"},
        {"Dadra and Nagar Haveli", "26"}, {"Dadra and Nagar Haveli and Daman and Diu", "26"},
        {"Maharashtra", "27"}, {"Karnataka", "29"}, {"Goa", "30"}, {"Lakshadweep", "31"}, {"Kerala", "32"},
        {"Tamil Nadu", "33"}, {"Puducherry", "34"}, {"Pondicherry", "34"},
        {"Andaman and Nicobar Islands", "35"}, {"Telangana", "36"}, {"Andhra Pradesh", "37"},
        {"Ladakh", "38"}, {"Other Territory", "97"}}

    ''' <summary>
    ''' The two-digit code, e.g. "27" for Maharashtra; "&amp;" may stand for "and". An empty or
    ''' unknown name gives "".
    ''' </summary>
    Public Function GetStateCode(ByVal stateName As String) As String
        Dim code As String = ""
        If _codes.TryGetValue((stateName & "").Trim().Replace("&", "and"), code) Then
            Return code
        End If
        Return ""
    End Function

End Module
