''' <summary>
''' Типы хеш-функций
''' </summary>
<PerfolentaType()>
<EnglishAlias("HashFunction")>
Public Enum ХешФункция
    ''' <summary>
    ''' Циклическая избыточность 32
    ''' </summary>
    <EnglishAlias("CRC32")>
    CRC32 = 0
    ''' <summary>
    ''' MD5
    ''' </summary>
    <EnglishAlias("MD5")>
    MD5 = 1
    ''' <summary>
    ''' SHA1
    ''' </summary>
    <EnglishAlias("SHA1")>
    SHA1 = 2
    ''' <summary>
    ''' SHA256
    ''' </summary>
    <EnglishAlias("SHA256")>
    SHA256 = 3
    ''' <summary>
    ''' SHA384
    ''' </summary>
    <EnglishAlias("SHA384")>
    SHA384 = 4
    ''' <summary>
    ''' SHA512
    ''' </summary>
    <EnglishAlias("SHA512")>
    SHA512 = 5
End Enum
