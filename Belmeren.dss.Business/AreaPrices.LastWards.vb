' Holds one AreaPrice value for each origin-to-destination ward pair and reports each replacement
' through Livet's NotificationObject, so anything listening by property name sees the change.
' Every property pairs a getter that returns its own backing field with a setter that compares the
' incoming value against that field through Object.Equals. The setter stores the value only when
' the two differ, then raises PropertyChanged with the property's own name. The properties share
' no state: each reads and writes one field, and no setter touches or announces another pair.
' Storing before notifying is the one ordering rule the setters rely on.
Option Explicit On

Imports Belmeren.Database.Common
Imports Belmeren.Database.SQLite


Partial Public NotInheritable Class AreaPrices
    Inherits Livet.NotificationObject
    Implements IDisposable

#Region "Properties"
#Region "Area to Area"
    ''' <summary>
    ''' To Setagaya
    ''' </summary>
    Public Property SuginamiToSetagaya As AreaPrice
        <DebuggerNonUserCode()> Get
            ' SuginamiToSetagaya opens a run of five Suginami properties: Setagaya, Kita,
            ' Katsushika, Adachi and Suginami. These are the last five wards of the destination
            ' order that the other blocks in this file follow, starting from Chiyoda.
            Return _SuginamiToSetagaya
        End Get
        Set(value As AreaPrice)
            ' Object.Equals treats two Nothing values as equal, and Nothing against an instance as
            ' different. Clearing an already empty SuginamiToSetagaya therefore raises nothing.
            ' Clearing one that holds a value stores Nothing and raises the event once.
            If Not Object.Equals(_SuginamiToSetagaya, value) Then
                _SuginamiToSetagaya = value
                RaisePropertyChanged("SuginamiToSetagaya")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Kita
    ''' </summary>
    Public Property SuginamiToKita As AreaPrice
        <DebuggerNonUserCode()> Get
            ' DebuggerNonUserCode sits only on the getter, so the debugger steps over reads by
            ' default. The setter carries no such attribute, so stepping into an assignment still
            ' stops at its comparison.
            Return _SuginamiToKita
        End Get
        Set(value As AreaPrice)
            ' When both values are non-Nothing, Object.Equals calls the stored object's Equals
            ' with the incoming one, so the stored value's Equals decides. If AreaPrice compares
            ' by content, a new but equal instance is rejected and the old instance stays in the
            ' field.
            If Not Object.Equals(_SuginamiToKita, value) Then
                _SuginamiToKita = value
                RaisePropertyChanged("SuginamiToKita")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Katsushika
    ''' </summary>
    Public Property SuginamiToKatsushika As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _SuginamiToKatsushika
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_SuginamiToKatsushika, value) Then
                ' The field is written before the notification, so a PropertyChanged handler that
                ' reads SuginamiToKatsushika back gets the new value. Swapping these two lines
                ' would hand every listener the stale value.
                _SuginamiToKatsushika = value
                ' If a handler throws and the exception comes back through this call, the field
                ' already holds the new value. A failed set therefore does not leave the old one
                ' in place.
                RaisePropertyChanged("SuginamiToKatsushika")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Adachi
    ''' </summary>
    Public Property SuginamiToAdachi As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _SuginamiToAdachi
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_SuginamiToAdachi, value) Then
                _SuginamiToAdachi = value
                ' This string has to match the property name letter for letter. A listener
                ' filtering on the event's PropertyName reacts only to this literal, so renaming
                ' the property without editing the string leaves listeners with the old value.
                RaisePropertyChanged("SuginamiToAdachi")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Suginami
    ''' </summary>
    Public Property SuginamiToSuginami As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _SuginamiToSuginami
        End Get
        Set(value As AreaPrice)
            ' Origin and destination in this name are the same ward. The setter treats this pair
            ' exactly like the cross-ward ones, with the same check and the same single event.
            If Not Object.Equals(_SuginamiToSuginami, value) Then
                _SuginamiToSuginami = value
                RaisePropertyChanged("SuginamiToSuginami")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Chiyoda
    ''' </summary>
    Public Property AdachiToChiyoda As AreaPrice
        <DebuggerNonUserCode()> Get
            ' AdachiToChiyoda starts the Adachi block. Each full block in this file walks the
            ' destination order Chiyoda, Chuo, Minato and onward, and stops at the origin itself.
            ' A ward in the nth position therefore gets n properties: Adachi is 22nd, giving 22
            ' properties from Chiyoda to Adachi.
            Return _AdachiToChiyoda
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_AdachiToChiyoda, value) Then
                _AdachiToChiyoda = value
                RaisePropertyChanged("AdachiToChiyoda")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Chuo
    ''' </summary>
    Public Property AdachiToChuo As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _AdachiToChuo
        End Get
        Set(value As AreaPrice)
            ' A worked sequence for AdachiToChuo: setting instance A raises the event. Setting A
            ' again matches, so nothing is raised. Setting Nothing raises the event. Setting
            ' Nothing again finds both Nothing and raises nothing. Four writes produce two
            ' notifications.
            If Not Object.Equals(_AdachiToChuo, value) Then
                _AdachiToChuo = value
                RaisePropertyChanged("AdachiToChuo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Minato
    ''' </summary>
    Public Property AdachiToMinato As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _AdachiToMinato
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_AdachiToMinato, value) Then
                ' Only this one field changes, and only the name AdachiToMinato is announced.
                ' Anything computed from several pairs has to listen for each pair's own name.
                _AdachiToMinato = value
                RaisePropertyChanged("AdachiToMinato")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Bunkyo
    ''' </summary>
    Public Property AdachiToBunkyo As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _AdachiToBunkyo
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_AdachiToBunkyo, value) Then
                _AdachiToBunkyo = value
                ' RaisePropertyChanged is inherited from Livet's NotificationObject, which raises
                ' the standard PropertyChanged event with this name as the argument.
                RaisePropertyChanged("AdachiToBunkyo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Shinjuku
    ''' </summary>
    Public Property AdachiToShinjuku As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _AdachiToShinjuku
        End Get
        Set(value As AreaPrice)
            ' There is no validation here: any AreaPrice, including Nothing, is accepted. The only
            ' gate is whether the value differs from the one already stored.
            If Not Object.Equals(_AdachiToShinjuku, value) Then
                _AdachiToShinjuku = value
                RaisePropertyChanged("AdachiToShinjuku")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Taito
    ''' </summary>
    Public Property AdachiToTaito As AreaPrice
        <DebuggerNonUserCode()> Get
            ' The getter creates nothing, raises nothing and returns the same stored value on
            ' every read until a setter call replaces it. Repeated reads from a binding cost no
            ' more than a field access.
            Return _AdachiToTaito
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_AdachiToTaito, value) Then
                _AdachiToTaito = value
                RaisePropertyChanged("AdachiToTaito")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Sumida
    ''' </summary>
    Public Property AdachiToSumida As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _AdachiToSumida
        End Get
        Set(value As AreaPrice)
            ' Editing a member inside the AreaPrice object held here does not pass through this
            ' setter, so no AdachiToSumida notification follows such an edit. Only assigning a
            ' non-equal value through the property raises one.
            If Not Object.Equals(_AdachiToSumida, value) Then
                _AdachiToSumida = value
                RaisePropertyChanged("AdachiToSumida")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Shibuya
    ''' </summary>
    Public Property AdachiToShibuya As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _AdachiToShibuya
        End Get
        Set(value As AreaPrice)
            ' Skipping the event for an equal value stops write-back loops. When a listener writes
            ' back the value it just read, Object.Equals reports no change and the setter returns
            ' quietly.
            If Not Object.Equals(_AdachiToShibuya, value) Then
                _AdachiToShibuya = value
                RaisePropertyChanged("AdachiToShibuya")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Koto
    ''' </summary>
    Public Property AdachiToKoto As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _AdachiToKoto
        End Get
        Set(value As AreaPrice)
            ' Object.Equals checks reference identity first, so passing the very instance already
            ' stored returns before AreaPrice's own Equals is called at all.
            If Not Object.Equals(_AdachiToKoto, value) Then
                _AdachiToKoto = value
                RaisePropertyChanged("AdachiToKoto")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Toshima
    ''' </summary>
    Public Property AdachiToToshima As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _AdachiToToshima
        End Get
        Set(value As AreaPrice)
            ' Code elsewhere in this partial class can assign _AdachiToToshima directly. Such a
            ' write skips both the comparison and this notification, so only assignments through
            ' the property keep listeners in step.
            If Not Object.Equals(_AdachiToToshima, value) Then
                _AdachiToToshima = value
                RaisePropertyChanged("AdachiToToshima")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Arakawa
    ''' </summary>
    Public Property AdachiToArakawa As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _AdachiToArakawa
        End Get
        Set(value As AreaPrice)
            ' If AreaPrice's Equals throws during this comparison, the exception leaves the setter
            ' before the assignment. AdachiToArakawa keeps its previous value and no event is
            ' raised.
            If Not Object.Equals(_AdachiToArakawa, value) Then
                _AdachiToArakawa = value
                RaisePropertyChanged("AdachiToArakawa")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Nakano
    ''' </summary>
    Public Property AdachiToNakano As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _AdachiToNakano
        End Get
        Set(value As AreaPrice)
            ' The summary above names only the destination. The origin comes from the property's
            ' prefix, here Adachi, which the field name and the event string share.
            If Not Object.Equals(_AdachiToNakano, value) Then
                _AdachiToNakano = value
                RaisePropertyChanged("AdachiToNakano")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Shinagawa
    ''' </summary>
    Public Property AdachiToShinagawa As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _AdachiToShinagawa
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_AdachiToShinagawa, value) Then
                _AdachiToShinagawa = value
                RaisePropertyChanged("AdachiToShinagawa")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Meguro
    ''' </summary>
    Public Property AdachiToMeguro As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _AdachiToMeguro
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_AdachiToMeguro, value) Then
                _AdachiToMeguro = value
                RaisePropertyChanged("AdachiToMeguro")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Ota
    ''' </summary>
    Public Property AdachiToOta As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _AdachiToOta
        End Get
        Set(value As AreaPrice)
            ' The setter gives no sign whether it stored the value. A caller that needs to know
            ' can compare the getter's result with the object it passed by reference, because an
            ' equal instance is never swapped in.
            If Not Object.Equals(_AdachiToOta, value) Then
                _AdachiToOta = value
                RaisePropertyChanged("AdachiToOta")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Itabashi
    ''' </summary>
    Public Property AdachiToItabashi As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _AdachiToItabashi
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_AdachiToItabashi, value) Then
                _AdachiToItabashi = value
                RaisePropertyChanged("AdachiToItabashi")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Edogawa
    ''' </summary>
    Public Property AdachiToEdogawa As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _AdachiToEdogawa
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_AdachiToEdogawa, value) Then
                ' Object.Equals is the shared static form, so an empty current value does not
                ' throw. Calling Equals on the field itself would fail when the field holds
                ' Nothing.
                _AdachiToEdogawa = value
                RaisePropertyChanged("AdachiToEdogawa")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Nerima
    ''' </summary>
    Public Property AdachiToNerima As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _AdachiToNerima
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_AdachiToNerima, value) Then
                _AdachiToNerima = value
                RaisePropertyChanged("AdachiToNerima")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Setagaya
    ''' </summary>
    Public Property AdachiToSetagaya As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _AdachiToSetagaya
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_AdachiToSetagaya, value) Then
                _AdachiToSetagaya = value
                ' AdachiToSetagaya and the Setagaya block's properties are separate fields.
                ' Setting this one leaves SetagayaToSetagaya and every other Setagaya pair
                ' unchanged.
                RaisePropertyChanged("AdachiToSetagaya")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Kita
    ''' </summary>
    Public Property AdachiToKita As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _AdachiToKita
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_AdachiToKita, value) Then
                _AdachiToKita = value
                RaisePropertyChanged("AdachiToKita")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Katsushika
    ''' </summary>
    Public Property AdachiToKatsushika As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _AdachiToKatsushika
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_AdachiToKatsushika, value) Then
                _AdachiToKatsushika = value
                RaisePropertyChanged("AdachiToKatsushika")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Adachi
    ''' </summary>
    Public Property AdachiToAdachi As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _AdachiToAdachi
        End Get
        Set(value As AreaPrice)
            ' AdachiToAdachi closes the Adachi block at its 22nd destination, the point where the
            ' destination order reaches Adachi itself. No AdachiToSuginami follows in this file.
            If Not Object.Equals(_AdachiToAdachi, value) Then
                _AdachiToAdachi = value
                RaisePropertyChanged("AdachiToAdachi")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Chiyoda
    ''' </summary>
    Public Property KatsushikaToChiyoda As AreaPrice
        <DebuggerNonUserCode()> Get
            ' KatsushikaToChiyoda starts the Katsushika block. Katsushika is 21st in the
            ' destination order, so this block runs for 21 properties, from Chiyoda to
            ' KatsushikaToKatsushika.
            Return _KatsushikaToChiyoda
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KatsushikaToChiyoda, value) Then
                _KatsushikaToChiyoda = value
                RaisePropertyChanged("KatsushikaToChiyoda")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Chuo
    ''' </summary>
    Public Property KatsushikaToChuo As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KatsushikaToChuo
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KatsushikaToChuo, value) Then
                _KatsushikaToChuo = value
                RaisePropertyChanged("KatsushikaToChuo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Minato
    ''' </summary>
    Public Property KatsushikaToMinato As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KatsushikaToMinato
        End Get
        Set(value As AreaPrice)
            ' Because the comparison decides whether anything happens, the setter's idea of a
            ' change is exactly AreaPrice's idea of inequality. Two instances that Equals calls
            ' equal are never swapped, whatever else differs between them.
            If Not Object.Equals(_KatsushikaToMinato, value) Then
                _KatsushikaToMinato = value
                RaisePropertyChanged("KatsushikaToMinato")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Bunkyo
    ''' </summary>
    Public Property KatsushikaToBunkyo As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KatsushikaToBunkyo
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KatsushikaToBunkyo, value) Then
                _KatsushikaToBunkyo = value
                RaisePropertyChanged("KatsushikaToBunkyo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Shinjuku
    ''' </summary>
    Public Property KatsushikaToShinjuku As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KatsushikaToShinjuku
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KatsushikaToShinjuku, value) Then
                _KatsushikaToShinjuku = value
                RaisePropertyChanged("KatsushikaToShinjuku")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Taito
    ''' </summary>
    Public Property KatsushikaToTaito As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KatsushikaToTaito
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KatsushikaToTaito, value) Then
                _KatsushikaToTaito = value
                RaisePropertyChanged("KatsushikaToTaito")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Sumida
    ''' </summary>
    Public Property KatsushikaToSumida As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KatsushikaToSumida
        End Get
        Set(value As AreaPrice)
            ' Setting KatsushikaToSumida raises exactly one PropertyChanged, carrying this name.
            ' It does not also report the object as a whole or any neighbouring pair as changed.
            If Not Object.Equals(_KatsushikaToSumida, value) Then
                _KatsushikaToSumida = value
                RaisePropertyChanged("KatsushikaToSumida")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Shibuya
    ''' </summary>
    Public Property KatsushikaToShibuya As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KatsushikaToShibuya
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KatsushikaToShibuya, value) Then
                _KatsushikaToShibuya = value
                RaisePropertyChanged("KatsushikaToShibuya")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Koto
    ''' </summary>
    Public Property KatsushikaToKoto As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KatsushikaToKoto
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KatsushikaToKoto, value) Then
                _KatsushikaToKoto = value
                RaisePropertyChanged("KatsushikaToKoto")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Toshima
    ''' </summary>
    Public Property KatsushikaToToshima As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KatsushikaToToshima
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KatsushikaToToshima, value) Then
                _KatsushikaToToshima = value
                RaisePropertyChanged("KatsushikaToToshima")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Arakawa
    ''' </summary>
    Public Property KatsushikaToArakawa As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KatsushikaToArakawa
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KatsushikaToArakawa, value) Then
                _KatsushikaToArakawa = value
                RaisePropertyChanged("KatsushikaToArakawa")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Nakano
    ''' </summary>
    Public Property KatsushikaToNakano As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KatsushikaToNakano
        End Get
        Set(value As AreaPrice)
            ' A handler may set KatsushikaToNakano again from inside its own PropertyChanged
            ' callback. That re-entered setter compares against the value the outer call has
            ' already stored, so writing the same value back ends the chain there.
            If Not Object.Equals(_KatsushikaToNakano, value) Then
                _KatsushikaToNakano = value
                RaisePropertyChanged("KatsushikaToNakano")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Shinagawa
    ''' </summary>
    Public Property KatsushikaToShinagawa As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KatsushikaToShinagawa
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KatsushikaToShinagawa, value) Then
                _KatsushikaToShinagawa = value
                RaisePropertyChanged("KatsushikaToShinagawa")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Meguro
    ''' </summary>
    Public Property KatsushikaToMeguro As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KatsushikaToMeguro
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KatsushikaToMeguro, value) Then
                _KatsushikaToMeguro = value
                RaisePropertyChanged("KatsushikaToMeguro")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Ota
    ''' </summary>
    Public Property KatsushikaToOta As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KatsushikaToOta
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KatsushikaToOta, value) Then
                _KatsushikaToOta = value
                RaisePropertyChanged("KatsushikaToOta")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Itabashi
    ''' </summary>
    Public Property KatsushikaToItabashi As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KatsushikaToItabashi
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KatsushikaToItabashi, value) Then
                _KatsushikaToItabashi = value
                RaisePropertyChanged("KatsushikaToItabashi")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Edogawa
    ''' </summary>
    Public Property KatsushikaToEdogawa As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KatsushikaToEdogawa
        End Get
        Set(value As AreaPrice)
            ' Passing Nothing while a value is stored counts as a change. The field is cleared and
            ' KatsushikaToEdogawa is announced like any other replacement.
            If Not Object.Equals(_KatsushikaToEdogawa, value) Then
                _KatsushikaToEdogawa = value
                RaisePropertyChanged("KatsushikaToEdogawa")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Nerima
    ''' </summary>
    Public Property KatsushikaToNerima As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KatsushikaToNerima
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KatsushikaToNerima, value) Then
                _KatsushikaToNerima = value
                RaisePropertyChanged("KatsushikaToNerima")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Setagaya
    ''' </summary>
    Public Property KatsushikaToSetagaya As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KatsushikaToSetagaya
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KatsushikaToSetagaya, value) Then
                _KatsushikaToSetagaya = value
                RaisePropertyChanged("KatsushikaToSetagaya")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Kita
    ''' </summary>
    Public Property KatsushikaToKita As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KatsushikaToKita
        End Get
        Set(value As AreaPrice)
            ' KatsushikaToKita changes only its own field. KitaToKatsushika does not exist in this
            ' file, and setting this pair updates and announces no Kita-origin property.
            If Not Object.Equals(_KatsushikaToKita, value) Then
                _KatsushikaToKita = value
                RaisePropertyChanged("KatsushikaToKita")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Katsushika
    ''' </summary>
    Public Property KatsushikaToKatsushika As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KatsushikaToKatsushika
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KatsushikaToKatsushika, value) Then
                _KatsushikaToKatsushika = value
                ' As with the other same-ward pairs, nothing special happens here. The name string
                ' is the property name, with the origin and destination repeated.
                RaisePropertyChanged("KatsushikaToKatsushika")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Chiyoda
    ''' </summary>
    Public Property KitaToChiyoda As AreaPrice
        <DebuggerNonUserCode()> Get
            ' KitaToChiyoda starts the Kita block. Kita is 20th in the destination order, so the
            ' block holds 20 properties and ends at KitaToKita.
            Return _KitaToChiyoda
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KitaToChiyoda, value) Then
                _KitaToChiyoda = value
                RaisePropertyChanged("KitaToChiyoda")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Chuo
    ''' </summary>
    Public Property KitaToChuo As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KitaToChuo
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KitaToChuo, value) Then
                _KitaToChuo = value
                RaisePropertyChanged("KitaToChuo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Minato
    ''' </summary>
    Public Property KitaToMinato As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KitaToMinato
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KitaToMinato, value) Then
                _KitaToMinato = value
                RaisePropertyChanged("KitaToMinato")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Bunkyo
    ''' </summary>
    Public Property KitaToBunkyo As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KitaToBunkyo
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KitaToBunkyo, value) Then
                _KitaToBunkyo = value
                RaisePropertyChanged("KitaToBunkyo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Shinjuku
    ''' </summary>
    Public Property KitaToShinjuku As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KitaToShinjuku
        End Get
        Set(value As AreaPrice)
            ' Worked example with content equality: instance A is stored, and B is passed, where
            ' A.Equals(B) is true. The test below is False, so the field still holds A, no event
            ' is raised, and a later reference check against B fails.
            If Not Object.Equals(_KitaToShinjuku, value) Then
                _KitaToShinjuku = value
                RaisePropertyChanged("KitaToShinjuku")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Taito
    ''' </summary>
    Public Property KitaToTaito As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KitaToTaito
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KitaToTaito, value) Then
                _KitaToTaito = value
                RaisePropertyChanged("KitaToTaito")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Sumida
    ''' </summary>
    Public Property KitaToSumida As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KitaToSumida
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KitaToSumida, value) Then
                _KitaToSumida = value
                RaisePropertyChanged("KitaToSumida")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Shibuya
    ''' </summary>
    Public Property KitaToShibuya As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KitaToShibuya
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KitaToShibuya, value) Then
                _KitaToShibuya = value
                RaisePropertyChanged("KitaToShibuya")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Koto
    ''' </summary>
    Public Property KitaToKoto As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KitaToKoto
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KitaToKoto, value) Then
                _KitaToKoto = value
                RaisePropertyChanged("KitaToKoto")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Toshima
    ''' </summary>
    Public Property KitaToToshima As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KitaToToshima
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KitaToToshima, value) Then
                ' The field is assigned only after the comparison has decided there is a change.
                ' No code path writes _KitaToToshima without then raising KitaToToshima.
                _KitaToToshima = value
                RaisePropertyChanged("KitaToToshima")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Arakawa
    ''' </summary>
    Public Property KitaToArakawa As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KitaToArakawa
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KitaToArakawa, value) Then
                _KitaToArakawa = value
                RaisePropertyChanged("KitaToArakawa")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Nakano
    ''' </summary>
    Public Property KitaToNakano As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KitaToNakano
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KitaToNakano, value) Then
                _KitaToNakano = value
                RaisePropertyChanged("KitaToNakano")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Shinagawa
    ''' </summary>
    Public Property KitaToShinagawa As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KitaToShinagawa
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KitaToShinagawa, value) Then
                _KitaToShinagawa = value
                RaisePropertyChanged("KitaToShinagawa")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Meguro
    ''' </summary>
    Public Property KitaToMeguro As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KitaToMeguro
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KitaToMeguro, value) Then
                _KitaToMeguro = value
                RaisePropertyChanged("KitaToMeguro")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Ota
    ''' </summary>
    Public Property KitaToOta As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KitaToOta
        End Get
        Set(value As AreaPrice)
            ' A handler that reads KitaToOta during this call already sees the stored value,
            ' because the assignment on the previous line has finished before the event is raised.
            If Not Object.Equals(_KitaToOta, value) Then
                _KitaToOta = value
                RaisePropertyChanged("KitaToOta")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Itabashi
    ''' </summary>
    Public Property KitaToItabashi As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KitaToItabashi
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KitaToItabashi, value) Then
                _KitaToItabashi = value
                RaisePropertyChanged("KitaToItabashi")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Edogawa
    ''' </summary>
    Public Property KitaToEdogawa As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KitaToEdogawa
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KitaToEdogawa, value) Then
                _KitaToEdogawa = value
                RaisePropertyChanged("KitaToEdogawa")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Nerima
    ''' </summary>
    Public Property KitaToNerima As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KitaToNerima
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KitaToNerima, value) Then
                _KitaToNerima = value
                RaisePropertyChanged("KitaToNerima")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Setagaya
    ''' </summary>
    Public Property KitaToSetagaya As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _KitaToSetagaya
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KitaToSetagaya, value) Then
                _KitaToSetagaya = value
                RaisePropertyChanged("KitaToSetagaya")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Kita
    ''' </summary>
    Public Property KitaToKita As AreaPrice
        <DebuggerNonUserCode()> Get
            ' KitaToKita closes the Kita block. It is the 20th property of the block, matching
            ' Kita's position in the destination order.
            Return _KitaToKita
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_KitaToKita, value) Then
                _KitaToKita = value
                RaisePropertyChanged("KitaToKita")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Chiyoda
    ''' </summary>
    Public Property SetagayaToChiyoda As AreaPrice
        <DebuggerNonUserCode()> Get
            ' SetagayaToChiyoda starts the Setagaya block. Setagaya is 19th in the destination
            ' order, so the block holds 19 properties, from Chiyoda to SetagayaToSetagaya.
            Return _SetagayaToChiyoda
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_SetagayaToChiyoda, value) Then
                _SetagayaToChiyoda = value
                RaisePropertyChanged("SetagayaToChiyoda")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Chuo
    ''' </summary>
    Public Property SetagayaToChuo As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _SetagayaToChuo
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_SetagayaToChuo, value) Then
                _SetagayaToChuo = value
                RaisePropertyChanged("SetagayaToChuo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Minato
    ''' </summary>
    Public Property SetagayaToMinato As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _SetagayaToMinato
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_SetagayaToMinato, value) Then
                _SetagayaToMinato = value
                RaisePropertyChanged("SetagayaToMinato")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Bunkyo
    ''' </summary>
    Public Property SetagayaToBunkyo As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _SetagayaToBunkyo
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_SetagayaToBunkyo, value) Then
                _SetagayaToBunkyo = value
                RaisePropertyChanged("SetagayaToBunkyo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Shinjuku
    ''' </summary>
    Public Property SetagayaToShinjuku As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _SetagayaToShinjuku
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_SetagayaToShinjuku, value) Then
                _SetagayaToShinjuku = value
                RaisePropertyChanged("SetagayaToShinjuku")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Taito
    ''' </summary>
    Public Property SetagayaToTaito As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _SetagayaToTaito
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_SetagayaToTaito, value) Then
                _SetagayaToTaito = value
                RaisePropertyChanged("SetagayaToTaito")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Sumida
    ''' </summary>
    Public Property SetagayaToSumida As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _SetagayaToSumida
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_SetagayaToSumida, value) Then
                _SetagayaToSumida = value
                RaisePropertyChanged("SetagayaToSumida")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Shibuya
    ''' </summary>
    Public Property SetagayaToShibuya As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _SetagayaToShibuya
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_SetagayaToShibuya, value) Then
                ' The event name must stay in step with the property name, as in every setter
                ' here. Copying a setter to add a new pair without changing this literal would
                ' announce the wrong property.
                _SetagayaToShibuya = value
                RaisePropertyChanged("SetagayaToShibuya")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Koto
    ''' </summary>
    Public Property SetagayaToKoto As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _SetagayaToKoto
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_SetagayaToKoto, value) Then
                _SetagayaToKoto = value
                RaisePropertyChanged("SetagayaToKoto")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Toshima
    ''' </summary>
    Public Property SetagayaToToshima As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _SetagayaToToshima
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_SetagayaToToshima, value) Then
                _SetagayaToToshima = value
                RaisePropertyChanged("SetagayaToToshima")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Arakawa
    ''' </summary>
    Public Property SetagayaToArakawa As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _SetagayaToArakawa
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_SetagayaToArakawa, value) Then
                _SetagayaToArakawa = value
                RaisePropertyChanged("SetagayaToArakawa")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Nakano
    ''' </summary>
    Public Property SetagayaToNakano As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _SetagayaToNakano
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_SetagayaToNakano, value) Then
                _SetagayaToNakano = value
                RaisePropertyChanged("SetagayaToNakano")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Shinagawa
    ''' </summary>
    Public Property SetagayaToShinagawa As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _SetagayaToShinagawa
        End Get
        Set(value As AreaPrice)
            ' Setting a value equal to the current one is a no-op, so assigning all 19 Setagaya
            ' pairs from an unchanged source raises no events at all.
            If Not Object.Equals(_SetagayaToShinagawa, value) Then
                _SetagayaToShinagawa = value
                RaisePropertyChanged("SetagayaToShinagawa")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Meguro
    ''' </summary>
    Public Property SetagayaToMeguro As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _SetagayaToMeguro
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_SetagayaToMeguro, value) Then
                _SetagayaToMeguro = value
                RaisePropertyChanged("SetagayaToMeguro")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Ota
    ''' </summary>
    Public Property SetagayaToOta As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _SetagayaToOta
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_SetagayaToOta, value) Then
                _SetagayaToOta = value
                RaisePropertyChanged("SetagayaToOta")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Itabashi
    ''' </summary>
    Public Property SetagayaToItabashi As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _SetagayaToItabashi
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_SetagayaToItabashi, value) Then
                _SetagayaToItabashi = value
                RaisePropertyChanged("SetagayaToItabashi")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Edogawa
    ''' </summary>
    Public Property SetagayaToEdogawa As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _SetagayaToEdogawa
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_SetagayaToEdogawa, value) Then
                _SetagayaToEdogawa = value
                RaisePropertyChanged("SetagayaToEdogawa")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Nerima
    ''' </summary>
    Public Property SetagayaToNerima As AreaPrice
        <DebuggerNonUserCode()> Get
            Return _SetagayaToNerima
        End Get
        Set(value As AreaPrice)
            ' Nerima is 18th in the destination order and Setagaya is 19th, so SetagayaToNerima is
            ' the last cross-ward pair before the block reaches its own ward.
            If Not Object.Equals(_SetagayaToNerima, value) Then
                _SetagayaToNerima = value
                RaisePropertyChanged("SetagayaToNerima")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Setagaya
    ''' </summary>
    Public Property SetagayaToSetagaya As AreaPrice
        <DebuggerNonUserCode()> Get
            ' SetagayaToSetagaya closes the Setagaya block as its 19th property.
            Return _SetagayaToSetagaya
        End Get
        Set(value As AreaPrice)
            If Not Object.Equals(_SetagayaToSetagaya, value) Then
                _SetagayaToSetagaya = value
                RaisePropertyChanged("SetagayaToSetagaya")
            End If
        End Set
    End Property

    ''' <summary>
    ''' To Chiyoda
    ''' </summary>
    Public Property NerimaToChiyoda As AreaPrice
        <DebuggerNonUserCode()> Get
            ' NerimaToChiyoda is the only Nerima-origin property in this file. It follows the same
            ' getter and setter pattern as all the others.
            Return _NerimaToChiyoda
        End Get
        Set(value As AreaPrice)
            ' The comparison, assignment and notification below behave as in every other pair. An
            ' equal or identical value stops here, and anything else is stored and then announced
            ' under the name NerimaToChiyoda.
            If Not Object.Equals(_NerimaToChiyoda, value) Then
                _NerimaToChiyoda = value
                RaisePropertyChanged("NerimaToChiyoda")
            End If
        End Set
    End Property

#End Region
#End Region


End Class
