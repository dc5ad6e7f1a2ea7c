Imports System.Collections.ObjectModel
Imports System.Reflection
Imports Livet
Imports Belmeren.Database
Imports Belmeren.Database.DbUtil

Partial Public NotInheritable Class AreaPrices
    Inherits NotificationObject

    ''' <summary>
    ''' Every price property in this class follows the same pattern: a setter stores the new
    ''' AreaPrice and raises PropertyChanged only when the value differs from the stored one. This
    ''' keeps bound screens from refreshing on an unchanged assignment and stops two-way bindings
    ''' from echoing the same value back and forth.
    ''' </summary>
    Public Property ShinagawaToArakawa As AreaPrice
        Get
            ' The getter reads the backing field directly and does no loading of its own, so a
            ' bound screen sees a new price only after some code assigns this property.
            Return _ShinagawaToArakawa
        End Get
        Set(value As AreaPrice)
            ' Object.Equals is used instead of a direct comparison so that Nothing on either side
            ' is handled without throwing. Two Nothing values count as equal, so clearing an
            ' already empty price raises no event. The comparison goes through AreaPrice's Equals,
            ' which is reference equality unless AreaPrice overrides it. Under reference equality,
            ' a different instance with the same contents still raises the event.
            If Object.Equals(_ShinagawaToArakawa, value) Then Return
            ' The field is written before the event below is raised, so a handler that reads
            ' ShinagawaToArakawa while handling the event already gets the new value; raising
            ' first would hand it the old one.
            _ShinagawaToArakawa = value
            ' NameOf keeps the name in the event tied to the property, so a rename updates both
            ' together. A hand-typed name that no longer matched would leave bindings to this
            ' property stale.
            RaisePropertyChanged(NameOf(ShinagawaToArakawa))
        End Set
    End Property

    ''' <summary>
    ''' Each pair property works only on its own backing field, so setting this one never raises a
    ''' change for ShinagawaToArakawa or for any other pair that shares a district with it.
    ''' </summary>
    Public Property ShinagawaToNakano As AreaPrice
        Get
            Return _ShinagawaToNakano
        End Get
        Set(value As AreaPrice)
            ' Example: with this property holding price object P, assigning P again makes
            ' Object.Equals(P, P) True and the setter returns at once; assigning Nothing next
            ' makes Object.Equals(P, Nothing) False, so the field is cleared and exactly one event
            ' is raised.
            If Object.Equals(_ShinagawaToNakano, value) Then Return
            _ShinagawaToNakano = value
            ' Only this property's own name is reported, never an empty name, so listeners that
            ' refresh every property on an empty name are not triggered by this setter.
            RaisePropertyChanged(NameOf(ShinagawaToNakano))
        End Set
    End Property

    ''' <summary>
    ''' Both ends of this pair name the same district, and it is stored and notified exactly like a
    ''' pair of two different districts.
    ''' </summary>
    Public Property ShinagawaToShinagawa As AreaPrice
        Get
            Return _ShinagawaToShinagawa
        End Get
        Set(value As AreaPrice)
            ' A same-district pair goes through the same check as any other pair; nothing here
            ' ties its price to any of the two-district prices.
            If Object.Equals(_ShinagawaToShinagawa, value) Then Return
            _ShinagawaToShinagawa = value
            RaisePropertyChanged(NameOf(ShinagawaToShinagawa))
        End Set
    End Property

    ''' <summary>
    ''' Property names put the later district first in a fixed order: Chiyoda, Chuo, Minato, Bunkyo,
    ''' Shinjuku, Taito, Sumida, Shibuya, Koto, Toshima, Arakawa, Nakano. The Nakano group therefore
    ''' runs through twelve pairs, from NakanoToChiyoda to NakanoToNakano. Following that order, the
    ''' pair of Chiyoda and Nakano is held under NakanoToChiyoda.
    ''' </summary>
    Public Property NakanoToChiyoda As AreaPrice
        Get
            Return _NakanoToChiyoda
        End Get
        Set(value As AreaPrice)
            ' One AreaPrice instance may be assigned to several pair properties. Each setter
            ' compares only against its own field, so assigning the same instance to
            ' NakanoToChiyoda and NakanoToChuo raises two events, one under each name.
            If Object.Equals(_NakanoToChiyoda, value) Then Return
            _NakanoToChiyoda = value
            RaisePropertyChanged(NameOf(NakanoToChiyoda))
        End Set
    End Property

    Public Property NakanoToChuo As AreaPrice
        Get
            ' Reading raises no event. Assigning the property, not writing its field, is what
            ' notifies listeners, so code that must update bound screens has to go through the
            ' setter.
            Return _NakanoToChuo
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_NakanoToChuo, value) Then Return
            _NakanoToChuo = value
            RaisePropertyChanged(NameOf(NakanoToChuo))
        End Set
    End Property

    Public Property NakanoToMinato As AreaPrice
        Get
            Return _NakanoToMinato
        End Get
        Set(value As AreaPrice)
            ' The early Return skips the write as well as the event. A repeated assignment
            ' therefore leaves the field holding its current instance rather than the new one,
            ' which only makes a difference when Equals treats two distinct objects as equal.
            If Object.Equals(_NakanoToMinato, value) Then Return
            _NakanoToMinato = value
            RaisePropertyChanged(NameOf(NakanoToMinato))
        End Set
    End Property

    Public Property NakanoToBunkyo As AreaPrice
        Get
            Return _NakanoToBunkyo
        End Get
        Set(value As AreaPrice)
            ' The setter does no validation. A zero or negative price, or a price whose area names
            ' are not Nakano and Bunkyo, is stored and announced like any other value.
            If Object.Equals(_NakanoToBunkyo, value) Then Return
            _NakanoToBunkyo = value
            RaisePropertyChanged(NameOf(NakanoToBunkyo))
        End Set
    End Property

    Public Property NakanoToShinjuku As AreaPrice
        Get
            Return _NakanoToShinjuku
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_NakanoToShinjuku, value) Then Return
            _NakanoToShinjuku = value
            RaisePropertyChanged(NameOf(NakanoToShinjuku))
        End Set
    End Property

    Public Property NakanoToTaito As AreaPrice
        Get
            Return _NakanoToTaito
        End Get
        Set(value As AreaPrice)
            ' Nothing is an accepted value for every pair. After a clear, the getter returns
            ' Nothing until a new price is assigned, so readers must allow for it.
            If Object.Equals(_NakanoToTaito, value) Then Return
            _NakanoToTaito = value
            RaisePropertyChanged(NameOf(NakanoToTaito))
        End Set
    End Property

    Public Property NakanoToSumida As AreaPrice
        Get
            Return _NakanoToSumida
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_NakanoToSumida, value) Then Return
            _NakanoToSumida = value
            RaisePropertyChanged(NameOf(NakanoToSumida))
        End Set
    End Property

    Public Property NakanoToShibuya As AreaPrice
        Get
            Return _NakanoToShibuya
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_NakanoToShibuya, value) Then Return
            _NakanoToShibuya = value
            RaisePropertyChanged(NameOf(NakanoToShibuya))
        End Set
    End Property

    Public Property NakanoToKoto As AreaPrice
        Get
            Return _NakanoToKoto
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_NakanoToKoto, value) Then Return
            _NakanoToKoto = value
            RaisePropertyChanged(NameOf(NakanoToKoto))
        End Set
    End Property

    Public Property NakanoToToshima As AreaPrice
        Get
            Return _NakanoToToshima
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_NakanoToToshima, value) Then Return
            _NakanoToToshima = value
            RaisePropertyChanged(NameOf(NakanoToToshima))
        End Set
    End Property

    Public Property NakanoToArakawa As AreaPrice
        Get
            Return _NakanoToArakawa
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_NakanoToArakawa, value) Then Return
            _NakanoToArakawa = value
            RaisePropertyChanged(NameOf(NakanoToArakawa))
        End Set
    End Property

    ''' <summary>
    ''' The same-district pair closes the Nakano group, so the group covers every district in the
    ''' order from Chiyoda up to and including Nakano itself.
    ''' </summary>
    Public Property NakanoToNakano As AreaPrice
        Get
            Return _NakanoToNakano
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_NakanoToNakano, value) Then Return
            _NakanoToNakano = value
            RaisePropertyChanged(NameOf(NakanoToNakano))
        End Set
    End Property

    ''' <summary>
    ''' The Arakawa group follows the same order and stops at Arakawa itself, giving eleven pairs.
    ''' The pair of Arakawa and Nakano sits under NakanoToArakawa, not in this group.
    ''' </summary>
    Public Property ArakawaToChiyoda As AreaPrice
        Get
            Return _ArakawaToChiyoda
        End Get
        Set(value As AreaPrice)
            ' Example: with ArakawaToChiyoda holding Nothing, assigning Nothing gives
            ' Object.Equals(Nothing, Nothing) = True and returns without an event. Assigning a
            ' price after that raises exactly one event, named ArakawaToChiyoda.
            If Object.Equals(_ArakawaToChiyoda, value) Then Return
            _ArakawaToChiyoda = value
            RaisePropertyChanged(NameOf(ArakawaToChiyoda))
        End Set
    End Property

    Public Property ArakawaToChuo As AreaPrice
        Get
            Return _ArakawaToChuo
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ArakawaToChuo, value) Then Return
            _ArakawaToChuo = value
            RaisePropertyChanged(NameOf(ArakawaToChuo))
        End Set
    End Property

    Public Property ArakawaToMinato As AreaPrice
        Get
            Return _ArakawaToMinato
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ArakawaToMinato, value) Then Return
            _ArakawaToMinato = value
            RaisePropertyChanged(NameOf(ArakawaToMinato))
        End Set
    End Property

    Public Property ArakawaToBunkyo As AreaPrice
        Get
            Return _ArakawaToBunkyo
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ArakawaToBunkyo, value) Then Return
            _ArakawaToBunkyo = value
            RaisePropertyChanged(NameOf(ArakawaToBunkyo))
        End Set
    End Property

    Public Property ArakawaToShinjuku As AreaPrice
        Get
            Return _ArakawaToShinjuku
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ArakawaToShinjuku, value) Then Return
            _ArakawaToShinjuku = value
            RaisePropertyChanged(NameOf(ArakawaToShinjuku))
        End Set
    End Property

    Public Property ArakawaToTaito As AreaPrice
        Get
            Return _ArakawaToTaito
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ArakawaToTaito, value) Then Return
            _ArakawaToTaito = value
            RaisePropertyChanged(NameOf(ArakawaToTaito))
        End Set
    End Property

    Public Property ArakawaToSumida As AreaPrice
        Get
            Return _ArakawaToSumida
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ArakawaToSumida, value) Then Return
            _ArakawaToSumida = value
            RaisePropertyChanged(NameOf(ArakawaToSumida))
        End Set
    End Property

    Public Property ArakawaToShibuya As AreaPrice
        Get
            Return _ArakawaToShibuya
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ArakawaToShibuya, value) Then Return
            _ArakawaToShibuya = value
            RaisePropertyChanged(NameOf(ArakawaToShibuya))
        End Set
    End Property

    Public Property ArakawaToKoto As AreaPrice
        Get
            Return _ArakawaToKoto
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ArakawaToKoto, value) Then Return
            _ArakawaToKoto = value
            RaisePropertyChanged(NameOf(ArakawaToKoto))
        End Set
    End Property

    Public Property ArakawaToToshima As AreaPrice
        Get
            Return _ArakawaToToshima
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ArakawaToToshima, value) Then Return
            _ArakawaToToshima = value
            RaisePropertyChanged(NameOf(ArakawaToToshima))
        End Set
    End Property

    Public Property ArakawaToArakawa As AreaPrice
        Get
            Return _ArakawaToArakawa
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ArakawaToArakawa, value) Then Return
            _ArakawaToArakawa = value
            RaisePropertyChanged(NameOf(ArakawaToArakawa))
        End Set
    End Property

    ''' <summary>
    ''' The Toshima group stops at Toshima itself, giving ten pairs. Its pairings with Arakawa and
    ''' Nakano sit under ArakawaToToshima and NakanoToToshima.
    ''' </summary>
    Public Property ToshimaToChiyoda As AreaPrice
        Get
            Return _ToshimaToChiyoda
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ToshimaToChiyoda, value) Then Return
            _ToshimaToChiyoda = value
            RaisePropertyChanged(NameOf(ToshimaToChiyoda))
        End Set
    End Property

    Public Property ToshimaToChuo As AreaPrice
        Get
            Return _ToshimaToChuo
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ToshimaToChuo, value) Then Return
            _ToshimaToChuo = value
            RaisePropertyChanged(NameOf(ToshimaToChuo))
        End Set
    End Property

    Public Property ToshimaToMinato As AreaPrice
        Get
            Return _ToshimaToMinato
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ToshimaToMinato, value) Then Return
            _ToshimaToMinato = value
            RaisePropertyChanged(NameOf(ToshimaToMinato))
        End Set
    End Property

    Public Property ToshimaToBunkyo As AreaPrice
        Get
            Return _ToshimaToBunkyo
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ToshimaToBunkyo, value) Then Return
            _ToshimaToBunkyo = value
            RaisePropertyChanged(NameOf(ToshimaToBunkyo))
        End Set
    End Property

    Public Property ToshimaToShinjuku As AreaPrice
        Get
            Return _ToshimaToShinjuku
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ToshimaToShinjuku, value) Then Return
            _ToshimaToShinjuku = value
            RaisePropertyChanged(NameOf(ToshimaToShinjuku))
        End Set
    End Property

    Public Property ToshimaToTaito As AreaPrice
        Get
            Return _ToshimaToTaito
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ToshimaToTaito, value) Then Return
            _ToshimaToTaito = value
            RaisePropertyChanged(NameOf(ToshimaToTaito))
        End Set
    End Property

    Public Property ToshimaToSumida As AreaPrice
        Get
            Return _ToshimaToSumida
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ToshimaToSumida, value) Then Return
            _ToshimaToSumida = value
            RaisePropertyChanged(NameOf(ToshimaToSumida))
        End Set
    End Property

    Public Property ToshimaToShibuya As AreaPrice
        Get
            Return _ToshimaToShibuya
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ToshimaToShibuya, value) Then Return
            _ToshimaToShibuya = value
            RaisePropertyChanged(NameOf(ToshimaToShibuya))
        End Set
    End Property

    Public Property ToshimaToKoto As AreaPrice
        Get
            Return _ToshimaToKoto
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ToshimaToKoto, value) Then Return
            _ToshimaToKoto = value
            RaisePropertyChanged(NameOf(ToshimaToKoto))
        End Set
    End Property

    Public Property ToshimaToToshima As AreaPrice
        Get
            Return _ToshimaToToshima
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ToshimaToToshima, value) Then Return
            _ToshimaToToshima = value
            RaisePropertyChanged(NameOf(ToshimaToToshima))
        End Set
    End Property

    ''' <summary>
    ''' The Koto group stops at Koto itself, giving nine pairs. Koto's pairings with later districts
    ''' in the order sit in those districts' groups, such as ToshimaToKoto.
    ''' </summary>
    Public Property KotoToChiyoda As AreaPrice
        Get
            Return _KotoToChiyoda
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_KotoToChiyoda, value) Then Return
            _KotoToChiyoda = value
            RaisePropertyChanged(NameOf(KotoToChiyoda))
        End Set
    End Property

    Public Property KotoToChuo As AreaPrice
        Get
            Return _KotoToChuo
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_KotoToChuo, value) Then Return
            _KotoToChuo = value
            RaisePropertyChanged(NameOf(KotoToChuo))
        End Set
    End Property

    Public Property KotoToMinato As AreaPrice
        Get
            Return _KotoToMinato
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_KotoToMinato, value) Then Return
            _KotoToMinato = value
            RaisePropertyChanged(NameOf(KotoToMinato))
        End Set
    End Property

    Public Property KotoToBunkyo As AreaPrice
        Get
            Return _KotoToBunkyo
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_KotoToBunkyo, value) Then Return
            _KotoToBunkyo = value
            RaisePropertyChanged(NameOf(KotoToBunkyo))
        End Set
    End Property

    Public Property KotoToShinjuku As AreaPrice
        Get
            Return _KotoToShinjuku
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_KotoToShinjuku, value) Then Return
            _KotoToShinjuku = value
            RaisePropertyChanged(NameOf(KotoToShinjuku))
        End Set
    End Property

    Public Property KotoToTaito As AreaPrice
        Get
            Return _KotoToTaito
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_KotoToTaito, value) Then Return
            _KotoToTaito = value
            RaisePropertyChanged(NameOf(KotoToTaito))
        End Set
    End Property

    Public Property KotoToSumida As AreaPrice
        Get
            Return _KotoToSumida
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_KotoToSumida, value) Then Return
            _KotoToSumida = value
            RaisePropertyChanged(NameOf(KotoToSumida))
        End Set
    End Property

    Public Property KotoToShibuya As AreaPrice
        Get
            Return _KotoToShibuya
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_KotoToShibuya, value) Then Return
            _KotoToShibuya = value
            RaisePropertyChanged(NameOf(KotoToShibuya))
        End Set
    End Property

    Public Property KotoToKoto As AreaPrice
        Get
            Return _KotoToKoto
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_KotoToKoto, value) Then Return
            _KotoToKoto = value
            RaisePropertyChanged(NameOf(KotoToKoto))
        End Set
    End Property

    ''' <summary>
    ''' The Shibuya group stops at Shibuya itself, giving eight pairs. Shibuya with Koto, for
    ''' example, is held under KotoToShibuya.
    ''' </summary>
    Public Property ShibuyaToChiyoda As AreaPrice
        Get
            Return _ShibuyaToChiyoda
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ShibuyaToChiyoda, value) Then Return
            _ShibuyaToChiyoda = value
            RaisePropertyChanged(NameOf(ShibuyaToChiyoda))
        End Set
    End Property

    Public Property ShibuyaToChuo As AreaPrice
        Get
            Return _ShibuyaToChuo
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ShibuyaToChuo, value) Then Return
            _ShibuyaToChuo = value
            RaisePropertyChanged(NameOf(ShibuyaToChuo))
        End Set
    End Property

    Public Property ShibuyaToMinato As AreaPrice
        Get
            Return _ShibuyaToMinato
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ShibuyaToMinato, value) Then Return
            _ShibuyaToMinato = value
            RaisePropertyChanged(NameOf(ShibuyaToMinato))
        End Set
    End Property

    Public Property ShibuyaToBunkyo As AreaPrice
        Get
            Return _ShibuyaToBunkyo
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ShibuyaToBunkyo, value) Then Return
            _ShibuyaToBunkyo = value
            RaisePropertyChanged(NameOf(ShibuyaToBunkyo))
        End Set
    End Property

    Public Property ShibuyaToShinjuku As AreaPrice
        Get
            Return _ShibuyaToShinjuku
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ShibuyaToShinjuku, value) Then Return
            _ShibuyaToShinjuku = value
            RaisePropertyChanged(NameOf(ShibuyaToShinjuku))
        End Set
    End Property

    Public Property ShibuyaToTaito As AreaPrice
        Get
            Return _ShibuyaToTaito
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ShibuyaToTaito, value) Then Return
            _ShibuyaToTaito = value
            RaisePropertyChanged(NameOf(ShibuyaToTaito))
        End Set
    End Property

    Public Property ShibuyaToSumida As AreaPrice
        Get
            Return _ShibuyaToSumida
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ShibuyaToSumida, value) Then Return
            _ShibuyaToSumida = value
            RaisePropertyChanged(NameOf(ShibuyaToSumida))
        End Set
    End Property

    Public Property ShibuyaToShibuya As AreaPrice
        Get
            Return _ShibuyaToShibuya
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ShibuyaToShibuya, value) Then Return
            _ShibuyaToShibuya = value
            RaisePropertyChanged(NameOf(ShibuyaToShibuya))
        End Set
    End Property

    ''' <summary>
    ''' The Sumida group stops at Sumida itself, giving seven pairs. Sumida with Shibuya is held
    ''' under ShibuyaToSumida.
    ''' </summary>
    Public Property SumidaToChiyoda As AreaPrice
        Get
            Return _SumidaToChiyoda
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_SumidaToChiyoda, value) Then Return
            _SumidaToChiyoda = value
            RaisePropertyChanged(NameOf(SumidaToChiyoda))
        End Set
    End Property

    Public Property SumidaToChuo As AreaPrice
        Get
            Return _SumidaToChuo
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_SumidaToChuo, value) Then Return
            _SumidaToChuo = value
            RaisePropertyChanged(NameOf(SumidaToChuo))
        End Set
    End Property

    Public Property SumidaToMinato As AreaPrice
        Get
            Return _SumidaToMinato
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_SumidaToMinato, value) Then Return
            _SumidaToMinato = value
            RaisePropertyChanged(NameOf(SumidaToMinato))
        End Set
    End Property

    Public Property SumidaToBunkyo As AreaPrice
        Get
            Return _SumidaToBunkyo
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_SumidaToBunkyo, value) Then Return
            _SumidaToBunkyo = value
            RaisePropertyChanged(NameOf(SumidaToBunkyo))
        End Set
    End Property

    Public Property SumidaToShinjuku As AreaPrice
        Get
            Return _SumidaToShinjuku
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_SumidaToShinjuku, value) Then Return
            _SumidaToShinjuku = value
            RaisePropertyChanged(NameOf(SumidaToShinjuku))
        End Set
    End Property

    Public Property SumidaToTaito As AreaPrice
        Get
            Return _SumidaToTaito
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_SumidaToTaito, value) Then Return
            _SumidaToTaito = value
            RaisePropertyChanged(NameOf(SumidaToTaito))
        End Set
    End Property

    Public Property SumidaToSumida As AreaPrice
        Get
            Return _SumidaToSumida
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_SumidaToSumida, value) Then Return
            _SumidaToSumida = value
            RaisePropertyChanged(NameOf(SumidaToSumida))
        End Set
    End Property

    ''' <summary>
    ''' The Taito group stops at Taito itself, giving six pairs. Taito with Sumida is held under
    ''' SumidaToTaito.
    ''' </summary>
    Public Property TaitoToChiyoda As AreaPrice
        Get
            Return _TaitoToChiyoda
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_TaitoToChiyoda, value) Then Return
            _TaitoToChiyoda = value
            RaisePropertyChanged(NameOf(TaitoToChiyoda))
        End Set
    End Property

    Public Property TaitoToChuo As AreaPrice
        Get
            Return _TaitoToChuo
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_TaitoToChuo, value) Then Return
            _TaitoToChuo = value
            RaisePropertyChanged(NameOf(TaitoToChuo))
        End Set
    End Property

    Public Property TaitoToMinato As AreaPrice
        Get
            Return _TaitoToMinato
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_TaitoToMinato, value) Then Return
            _TaitoToMinato = value
            RaisePropertyChanged(NameOf(TaitoToMinato))
        End Set
    End Property

    Public Property TaitoToBunkyo As AreaPrice
        Get
            Return _TaitoToBunkyo
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_TaitoToBunkyo, value) Then Return
            _TaitoToBunkyo = value
            RaisePropertyChanged(NameOf(TaitoToBunkyo))
        End Set
    End Property

    Public Property TaitoToShinjuku As AreaPrice
        Get
            Return _TaitoToShinjuku
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_TaitoToShinjuku, value) Then Return
            _TaitoToShinjuku = value
            RaisePropertyChanged(NameOf(TaitoToShinjuku))
        End Set
    End Property

    Public Property TaitoToTaito As AreaPrice
        Get
            Return _TaitoToTaito
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_TaitoToTaito, value) Then Return
            _TaitoToTaito = value
            RaisePropertyChanged(NameOf(TaitoToTaito))
        End Set
    End Property

    ''' <summary>
    ''' The Shinjuku group stops at Shinjuku itself, giving five pairs. Shinjuku with Taito is held
    ''' under TaitoToShinjuku.
    ''' </summary>
    Public Property ShinjukuToChiyoda As AreaPrice
        Get
            Return _ShinjukuToChiyoda
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ShinjukuToChiyoda, value) Then Return
            _ShinjukuToChiyoda = value
            ' Example: assigning a new price object Q to ShinjukuToChiyoda while it holds P
            ' evaluates Object.Equals(P, Q). Under reference equality that is False, so Q is
            ' stored and ShinjukuToChiyoda is raised, even when Q carries the same price and area
            ' names as P.
            RaisePropertyChanged(NameOf(ShinjukuToChiyoda))
        End Set
    End Property

    Public Property ShinjukuToChuo As AreaPrice
        Get
            Return _ShinjukuToChuo
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ShinjukuToChuo, value) Then Return
            _ShinjukuToChuo = value
            RaisePropertyChanged(NameOf(ShinjukuToChuo))
        End Set
    End Property

    Public Property ShinjukuToMinato As AreaPrice
        Get
            Return _ShinjukuToMinato
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ShinjukuToMinato, value) Then Return
            _ShinjukuToMinato = value
            RaisePropertyChanged(NameOf(ShinjukuToMinato))
        End Set
    End Property

    Public Property ShinjukuToBunkyo As AreaPrice
        Get
            Return _ShinjukuToBunkyo
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ShinjukuToBunkyo, value) Then Return
            _ShinjukuToBunkyo = value
            RaisePropertyChanged(NameOf(ShinjukuToBunkyo))
        End Set
    End Property

    Public Property ShinjukuToShinjuku As AreaPrice
        Get
            Return _ShinjukuToShinjuku
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ShinjukuToShinjuku, value) Then Return
            _ShinjukuToShinjuku = value
            RaisePropertyChanged(NameOf(ShinjukuToShinjuku))
        End Set
    End Property

    ''' <summary>
    ''' The Bunkyo group stops at Bunkyo itself, giving four pairs. Bunkyo with Shinjuku is held
    ''' under ShinjukuToBunkyo.
    ''' </summary>
    Public Property BunkyoToChiyoda As AreaPrice
        Get
            Return _BunkyoToChiyoda
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_BunkyoToChiyoda, value) Then Return
            _BunkyoToChiyoda = value
            RaisePropertyChanged(NameOf(BunkyoToChiyoda))
        End Set
    End Property

    Public Property BunkyoToChuo As AreaPrice
        Get
            Return _BunkyoToChuo
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_BunkyoToChuo, value) Then Return
            _BunkyoToChuo = value
            RaisePropertyChanged(NameOf(BunkyoToChuo))
        End Set
    End Property

    Public Property BunkyoToMinato As AreaPrice
        Get
            Return _BunkyoToMinato
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_BunkyoToMinato, value) Then Return
            _BunkyoToMinato = value
            RaisePropertyChanged(NameOf(BunkyoToMinato))
        End Set
    End Property

    Public Property BunkyoToBunkyo As AreaPrice
        Get
            Return _BunkyoToBunkyo
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_BunkyoToBunkyo, value) Then Return
            _BunkyoToBunkyo = value
            RaisePropertyChanged(NameOf(BunkyoToBunkyo))
        End Set
    End Property

    ''' <summary>
    ''' The Minato group stops at Minato itself, giving three pairs. Minato with Bunkyo is held
    ''' under BunkyoToMinato.
    ''' </summary>
    Public Property MinatoToChiyoda As AreaPrice
        Get
            Return _MinatoToChiyoda
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_MinatoToChiyoda, value) Then Return
            _MinatoToChiyoda = value
            RaisePropertyChanged(NameOf(MinatoToChiyoda))
        End Set
    End Property

    Public Property MinatoToChuo As AreaPrice
        Get
            Return _MinatoToChuo
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_MinatoToChuo, value) Then Return
            _MinatoToChuo = value
            RaisePropertyChanged(NameOf(MinatoToChuo))
        End Set
    End Property

    Public Property MinatoToMinato As AreaPrice
        Get
            Return _MinatoToMinato
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_MinatoToMinato, value) Then Return
            _MinatoToMinato = value
            RaisePropertyChanged(NameOf(MinatoToMinato))
        End Set
    End Property

    ''' <summary>
    ''' The Chuo group holds two pairs: Chiyoda and Chuo itself. Chuo's pairings with every later
    ''' district sit in those districts' groups.
    ''' </summary>
    Public Property ChuoToChiyoda As AreaPrice
        Get
            Return _ChuoToChiyoda
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ChuoToChiyoda, value) Then Return
            _ChuoToChiyoda = value
            RaisePropertyChanged(NameOf(ChuoToChiyoda))
        End Set
    End Property

    Public Property ChuoToChuo As AreaPrice
        Get
            Return _ChuoToChuo
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ChuoToChuo, value) Then Return
            _ChuoToChuo = value
            RaisePropertyChanged(NameOf(ChuoToChuo))
        End Set
    End Property

    ''' <summary>
    ''' Chiyoda comes first in the order, so its group holds only this same-district pair. Every
    ''' other pair involving Chiyoda is named after the other district, for example MinatoToChiyoda
    ''' or NakanoToChiyoda.
    ''' </summary>
    Public Property ChiyodaToChiyoda As AreaPrice
        Get
            Return _ChiyodaToChiyoda
        End Get
        Set(value As AreaPrice)
            If Object.Equals(_ChiyodaToChiyoda, value) Then Return
            _ChiyodaToChiyoda = value
            RaisePropertyChanged(NameOf(ChiyodaToChiyoda))
        End Set
    End Property

    ''' <summary>
    ''' Loads every stored price row for one pattern into a new collection on each call, with no
    ''' caching, so each call queries the database again. It returns Nothing rather than an empty
    ''' collection when no connection string is configured. Callers must therefore tell "not
    ''' configured" (Nothing) apart from "pattern has no prices" (an empty collection).
    ''' </summary>
    Private Shared Function GetCollection(
            ByVal patternId As Integer) As ObservableCollection(Of AreaPrice)

        ' This is checked before any SQL is built, so no connection is attempted without
        ' configuration.
        If Not ConnectionInfo.HasConnectionString Then Return Nothing

        ' The collection is created only after the configuration check, so an unconfigured call
        ' allocates nothing. It is filled only after the query has finished, so a failing query
        ' throws before any partly filled collection could be returned.
        Dim collection = New ObservableCollection(Of AreaPrice)()

        ' Every fragment below is added with AppendLine, so each ends with a line break. Keywords
        ' and columns stay separated even where a fragment has no trailing space.
        Dim sql = New Text.StringBuilder()
        ' This is called before the SELECT text is appended, so whatever it writes into the
        ' builder comes first in the command text.
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod())

        ' The column names selected here become the DataTable column names. They must match the
        ' keys read in the loop below ("id", "area_name_1", "area_name_2", "price"), or the
        ' lookups there fail.
        sql.AppendLine("Select ")
        ' The id column is left unqualified; it resolves because m_area_price is the only table in
        ' the FROM clause.
        sql.AppendLine("   id, ")
        ' The two area names are copied in this order into AreaName1 and AreaName2. Whichever way
        ' round the table stores a pair is kept as it is, with no sorting of the two names.
        sql.AppendLine("   ap.area_name_1, ")
        sql.AppendLine("	ap.area_name_2, ")
        ' Id and price go through the ToInt32 and ToDecimal row helpers below rather than
        ' ToString. Those helpers' handling of NULL or unexpected column types decides what such a
        ' row yields.
        sql.AppendLine("	ap.price ")

        sql.AppendLine("from ")
        ' The alias ap declared here is the one the column list and the WHERE clause refer to.
        ' Renaming it means changing every ap. prefix together.
        sql.AppendLine("	m_area_price ap ")

        ' pattern_id is filtered on but not selected, so the AreaPrice objects built below do not
        ' carry their pattern. A caller must keep track of which pattern id it asked for.
        sql.AppendLine("where ")
        ' There is no ORDER BY, so the order of the rows, and of the returned collection, is
        ' whatever the server returns. Callers should find a price by its area names, not by its
        ' position.
        sql.AppendLine("	ap.pattern_id = @pattern_id; ")

        ' dt is declared outside both Using blocks so the filled table outlives the command and
        ' the facade and can be read after they are disposed.
        Dim dt As DataTable = Nothing

        ' The command and the database facade are both in Using blocks, so they are disposed even
        ' if GetDataTable throws. Nothing here catches that exception, so it reaches the caller.
        Using _CmdSelect = New MySql.Data.MySqlClient.MySqlCommand(sql.ToString())

            ' The pattern id is bound as a parameter, so its value is never spliced into the SQL
            ' text. An id with no matching rows gives an empty table, not an error.
            _CmdSelect.Parameters.AddWithValue("@pattern_id", patternId)

            ' A new facade is created for each call, from the connection string as it reads at
            ' this point. Nothing is pooled or kept open by this method between calls.
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)

                ' The whole result is copied into a DataTable before the facade is disposed. The
                ' loop below therefore reads an in-memory table after the connection is released.
                dt = db.GetDataTable(_CmdSelect)
            End Using

        End Using


        ' The rows are copied one by one into AreaPrice objects in the table's row order. Each Add
        ' raises the collection's change event, but no handler can be attached yet because the
        ' collection has not left this method.
        For Each row As DataRow In dt?.Rows

            ' Each row becomes one AreaPrice. If the table holds two rows for the same area pair
            ' in one pattern, both are added, because nothing here removes duplicates. A NULL area
            ' name arrives as DBNull, whose ToString gives an empty string rather than Nothing.
            collection.Add(New AreaPrice With {
                  .Id = row.ToInt32("id"),
                  .AreaName1 = row("area_name_1").ToString(),
                  .AreaName2 = row("area_name_2").ToString(),
                  .Price = row.ToDecimal("price")
                  })
        Next
        ' Reset empties the table's rows and columns once every value has been copied into
        ' AreaPrice objects. The returned collection holds no reference to the table.
        dt?.Reset()


        ' For a pattern id with no rows, the query gives an empty table, the loop adds nothing,
        ' and an empty collection is returned. Only the missing-configuration path returns
        ' Nothing.
        Return collection

    End Function

End Class
