Imports Microsoft.VisualBasic
Imports System
Imports System.Security.Cryptography

''' <summary>
''' Builds passwords from one listed word followed by a number from 1 to 9999.
''' </summary>
Public Class PasswordGenerator
    ''' <summary>
    ''' Shared by every instance; GetRandomPassword reads it, and nothing in the class writes to it.
    ''' Its Length is the bound passed to NextRandom, so adding or removing words changes the range
    ''' of indexes with no other count to update. The list must keep at least one entry, because a
    ''' Length of 0 would reach Mod with a zero divisor in NextRandom and throw
    ''' DivideByZeroException. The password length stated further down depends on the lengths of the
    ''' entries.
    ''' </summary>
    Private Shared _randomWords() As String = {"flamy", "flank", "flans", "flaps", "flare", "flash", "flask", "flats", "flaws", _
                                        "flawy", "flaxy", "flays", "fleam", "fleas", "fleck", "fleer", "flees", "fleet", "flesh", _
                                        "flews", "fleys", "flick", "flics", "flied", "flier", "flies", "fling", "flint", "flips", _
                                        "flirs", "flirt", "flite", "flits", "float", "flock", "flocs", "floes", "flogs", "flong", _
                                        "flood", "floor", "flops", "flora", "floss", "flota", "flour", "flout", "flown", "flows", _
                                        "flubs", "flued", "flues", "fluff", "fluid", "fluke", "fluky", "flume", "flump", "flung", _
                                        "flunk", "fluor", "flush", "flute", "fluty", "fluyt", "flyby", "flyer", "flyte", _
                                        "foals", "foams", "foamy", "focal", "focus", "foehn", "fogey", "foggy", "fogie", "fohns", _
                                        "foils", "foins", "foist", "folds", "foley", "folia", "folic", "folio", "folks", "folky", _
                                        "folly", "fonds", "fondu", "fonts", "foods", "fools", "foots", "footy", "foram", "foray", _
                                        "forbs", "forby", "force", "fordo", "fords", "fores", "forge", "forgo", "forks", "forky", _
                                        "forme", "forms", "forte", "forth", "forts", "forty", "forum", "fossa", "fosse", "fouls", _
                                        "found", "fount", "fours", "fovea", "fowls", "foxed", "foxes", "foyer", "frags", _
                                        "frail", "frame", "franc", "frank", "fraps", "frass", "frats", "fraud", "frays", "freak", _
                                        "freed", "freer", "frees", "fremd", "frena", "frere", "fresh", "frets", "friar", "fried", _
                                        "frier", "fries", "frigs", "frill", "frise", "frisk", "frith", "frits", "fritt", "fritz", _
                                        "frizz", "frock", "froes", "frogs", "frond", "frons", "front", "frore", "frosh", _
                                        "frost", "froth", "frown", "frows", "froze", "frugs", "fruit", "frump", "fryer", "fubar", _
                                        "fubsy", "fucks", "fucus", "fuddy", "fudge", "fuels", "fugal", "fuggy", "fugio", "fugle", _
                                        "fugue", "fugus", "fujis", "fulls", "fully", "fumed", "fumer", "fumes", "fumet", "fundi", _
                                        "funds", "fungi", "fungo", "funks", "funky", "funny", "furan", "furls", "furor", "furry", _
                                        "furze", "furzy", "fused", "fusee", "fusel", "fuses", "fusil", "fussy", "fusty", "futon", _
                                        "fuzed", "fuzee", "fuzes", "fuzil", "fuzzy", "fyces", "fykes", "fytte", "gabby", "gable", _
                                        "gaddi", "gadid", "gadis", "gadje", "gadjo", "gaffe", "gaffs", "gaged", "gager", "gages", _
                                        "gaily", "gains", "gaits", "galah", "galas", "galax", "galea", "gales", "galls", "gally", _
                                        "galop", "gamas", "gamay", "gamba", "gambe", "gambs", "gamed", "gamer", "games", "gamey", _
                                        "gamic", "gamin", "gamma", "gammy", "gamps", "gamut", "ganef", "ganev", "gangs", "ganja", _
                                        "ganof", "gaols", "gaped", "gaper", "gapes", "gappy", "garbs", "garda", "garni", "garth", _
                                        "gases", "gasps", "gassy", "gasts", "gated", "gater", "gates", "gator", "gauds", "gaudy", _
                                        "gauge", "gault", "gaums", "gaunt", "gaurs", "gauss", "gauze", "gauzy", "gavel", "gavot", _
                                        "gawks", "gawky", "gawps", "gawsy", "gayal", "gayer", "gayly", "gazar", "gazed", "gazer", _
                                        "gazes", "gazoo", "gears", "gecko", "gecks", "geeks", "geeky", "geese", "geest", "gelds", _
                                        "gelee", "gelid", "gelts", "gemma", "gemmy", "gemot", "genes", "genet", "genic", "genie", _
                                        "genii", "genip", "genoa", "genom", "genre", "genro", "gents", "genua", "genus", "geode", _
                                        "geoid", "gerah", "germs", "germy", "gesso", "geste", "gests", "getas", "getup", "geums", _
                                        "ghast", "ghats", "ghaut", "ghazi", "ghees", "ghost", "ghoul", "ghyll", "giant", "gibed", _
                                        "giber", "gibes", "giddy", "gifts", "gigas", "gighe", "gigot", "gigue", "gilds", "gills", _
                                        "gilly", "gilts", "gimel", "gimme", "gimps", "gimpy", "ginks", "ginny", "ginzo", "gipon", _
                                        "gipsy", "girds", "girls", "girly", "girns", "giron", "giros", "girsh", "girth", "girts", _
                                        "gismo", "gists", "gites", "given", "giver", "gives", "gizmo", "glace", "glade", "glads"}

    'Return random password
    Public Function GetRandomPassword() As String
        ' The variable r holds the word index first and the number after it. The starting value 0
        ' is always overwritten before it is read.
        Dim r As Integer = 0
        ' Holds the chosen word until it is joined to the number. The empty starting value is
        ' always replaced before the Return, so it never appears in a result.
        Dim strRand As String = String.Empty

        ' Picks an index anywhere in the word list.
        r = NextRandom(_randomWords.Length)
        ' NextRandom returns a value from 0 to Length - 1, so this lookup cannot go out of range.
        ' For example, index 0 gives "flamy".
        strRand = _randomWords(r)
        ' Adding 1 moves the range to 1 through 9999. Example: index word "flask" and number 42
        ' give "flask42".
        r = NextRandom(9999) + 1
        ' The number has no padding, so the password is 6 to 9 characters long.
        Return strRand & r.ToString
    End Function

    'Return a random number from 0 to maxValue - 1
    Private Shared Function NextRandom(ByVal maxValue As Integer) As Integer
        ' Bytes(3) declares four elements, indexes 0 to 3. BitConverter.ToUInt32 reads exactly
        ' those four bytes from offset 0, so the whole buffer becomes one unsigned 32-bit value.
        Dim bytes(3) As Byte
        ' A new provider is created and disposed on every call, so each password creates two
        ' providers: one for the word and one for the number. The Using block disposes the
        ' provider even if GetBytes throws.
        Using rng As New RNGCryptoServiceProvider
            ' GetBytes fills all four bytes with cryptographically strong random values. The Mod
            ' on the next statement then reduces the result. For example, with maxValue 9999, a
            ' raw value of 10000 gives 10000 Mod 9999 = 1, and GetRandomPassword adds 1 to make 2.
            ' With maxValue equal to the word count, the same reduction gives the word index.
            rng.GetBytes(bytes)
        End Using
        ' The unsigned value runs from 0 to 4294967295, and after Mod it is below maxValue, so
        ' CInt cannot overflow.
        Return CInt(BitConverter.ToUInt32(bytes, 0) Mod CUInt(maxValue))
    End Function

End Class
