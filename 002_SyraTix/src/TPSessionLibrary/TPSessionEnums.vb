Namespace TPSessionLibrary

    Public Enum eQuestionType
        Unknown
        SingleResponse
        MultiResponse
        M2M
        FillBlank
        Essay
        Numeric
        Matching
        Wager
    End Enum

    Public Enum eValueType
        NoValue
        Correct
        Incorrect
        Value
    End Enum

    Public Enum eBulletStyle
        Normal
        Zero
    End Enum

    Public Enum eTPSessionCode
        UnsupportedVersion
        UnknownXMLNode
    End Enum

    Public Enum NumericResponseValueType
        None
        CorrectOnly
        RangeOnly
        CorrectAndRange
    End Enum

    ''' <summary>
    ''' Question kinds counted as accepted or skipped while a file is read.
    ''' </summary>
    Public Enum QuestionCounts
        MultipleChoice
        MultipleResponse
        PriorityRanking
        M2M
        FillInBlank
        Numeric
        Essay
        Matching
        Wager
        Unknown
        Picture
        Speed
    End Enum

    ''' <summary>
    ''' Index into Common.FieldName and Common.FieldText; Custom is any header not in them.
    ''' </summary>
    Public Enum TPStandardHeaders
        Custom = 0
        FirstName
        LastName
        Weight
        Address1
        Address2
        City
        StateProvince
        ZipPostalCode
        Country
        Phone
        Mobile
        Fax
        Company
        Title
        Email
        Department
        StudentID
        InitialPoints
        UserData
        DeviceID
        ID
    End Enum

End Namespace
