''' <summary>
''' Classifies an image index by checking whether it appears in a small fixed list for each
''' category. Each function builds its own list on every call and searches it with Array.IndexOf, so
''' there is no shared state and the functions can be called in any order. No value appears in more
''' than one list, so at most one of these functions returns True for a given index.
''' </summary>
Public Class ImgReflect

    Shared Function IsMethod(ByVal imgIndex As Int32) As Boolean
        Dim methArr() As Int32 = {29, 3, 40, 39, 38} 'Public, Protected, Internal, Protected Internal, Private 

        ' When IndexOf returns -1 the function ends without a Return statement, so Visual Basic
        ' gives back the Boolean default of False.
        If Array.IndexOf(methArr, imgIndex) > -1 Then Return True
    End Function

    Shared Function IsProperty(ByVal imgIndex As Int32) As Boolean
        Dim propArr() As Int32 = {28, 37, 36, 35} 'Public, Private, Protected, Internal

        If Array.IndexOf(propArr, imgIndex) > -1 Then Return True
    End Function

    Shared Function IsType(ByVal imgIndex As Int32) As Boolean
        Dim typeArr() As Int32 = {2, 33, 34}

        If Array.IndexOf(typeArr, imgIndex) > -1 Then Return True
    End Function

    Shared Function IsAbstract(ByVal imgIndex As Int32) As Boolean
        Dim absArr() As Int32 = {21}

        If Array.IndexOf(absArr, imgIndex) > -1 Then Return True
    End Function

    Shared Function IsAssembly(ByVal imgIndex As Int32) As Boolean
        Dim asmArr() As Int32 = {1}

        If Array.IndexOf(asmArr, imgIndex) > -1 Then Return True
    End Function

    Shared Function IsAssemblies(ByVal imgIndex As Int32) As Boolean
        Dim asmsArr() As Int32 = {11}

        If Array.IndexOf(asmsArr, imgIndex) > -1 Then Return True
    End Function

    Shared Function IsField(ByVal imgIndex As Int32) As Boolean
        Dim fieldArr() As Int32 = {24, 32, 31, 30}

        If Array.IndexOf(fieldArr, imgIndex) > -1 Then Return True
    End Function

    Shared Function IsImplementedInterfaces(ByVal imgIndex As Int32) As Boolean
        Dim ifaceArr() As Int32 = {27}

        If Array.IndexOf(ifaceArr, imgIndex) > -1 Then Return True
    End Function

End Class
