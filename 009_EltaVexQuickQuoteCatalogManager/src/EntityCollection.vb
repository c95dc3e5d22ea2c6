' Builds a keyed set of Entity objects from the data manager's entity records and serves lookups
' through the catalog-manager entity interface. The constructor derives a key string from the
' catalog info, resets the entity cache counters, then adds one Entity per record, decrypting the
' host and SFTP connection fields first when the data manager reports encrypted data. Items are
' keyed by Description, so string lookups try that key first and fall back to a case-insensitive
' scan on EntityID. The Item lookups record a cache hit or miss for each call.
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports NLog

Friend Class EntityCollection
    Inherits Collections.ObjectModel.KeyedCollection(Of String, Entity)
    Implements Interfaces.CatalogManager.IEntityCollection

#Region " Private Variables "

    ''' <summary>
    ''' Shared by all instances; used by the lookup members to log the failing key before
    ''' rethrowing.
    ''' </summary>
    Private Shared m_logger As Logger = LogManager.GetCurrentClassLogger()

#End Region

#Region " CLass Constructor "

    Public Sub New(ByVal dataManager As IDataManager, ByVal catalogInfo As ICatalogInfo)

        Dim decodedAuthKey As String

        ' The returned property value is reshaped below before it is used for decryption.
        decodedAuthKey = catalogInfo.GetProperty("0")

        ' Unicode.GetBytes yields two bytes per UTF-16 character, low byte first, and
        ' ASCII.GetString turns each of those bytes back into a character.
        decodedAuthKey = System.Text.Encoding.ASCII.GetString(System.Text.Encoding.Unicode.GetBytes(decodedAuthKey))
        ' Keeps only the text before the first NUL character. InStr returns 0 when there is no
        ' NUL, which makes the length argument -1 and makes Left throw.
        decodedAuthKey = Left(decodedAuthKey, InStr(1, decodedAuthKey, vbNullChar) - 1)

        ' Counters are reset before loading, so the hit and miss counts recorded later cover only
        ' this collection's lifetime.
        CachePerformanceCounterManager.Instance.ResetCache(CachePerformanceCounterManager.CacheType.Entities)

        Dim entities As Dictionary(Of String, EltaVex.QuickQuote.Interfaces.Model.IEntity)
        entities = dataManager.GetEntities()

        For Each entityData In entities.Values

            Try

                ' Working copies of the connection fields: the eight host and SFTP values may be
                ' replaced by decrypted text below before being passed to Entity.
                Dim hostIp As String = entityData.HostIp
                Dim hostPath As String = entityData.HostPath
                Dim hostUserId As String = entityData.HostUserId
                Dim hostPassword As String = entityData.HostPassword
                ' The order-status paths only get backslashes turned into forward slashes. They
                ' are never decrypted and never lose a trailing slash.
                Dim hostOrderStatusPath As String = Replace(entityData.HostOrderStatusPath, "\", "/")
                Dim sftpHostIP As String = entityData.SFTPHostIP
                Dim sftpHostPath As String = entityData.SFTPHostPath
                Dim sftpUserName As String = entityData.SFTPHostUserName
                Dim sftpPassword As String = entityData.SFTPHostPassword
                Dim sftpOrderStatusPath As String = Replace(entityData.SFTPOrderStatusPath, "\", "/")
                Dim sftpHostKey As String = Replace(entityData.SFTPHostKey, "\", "/")

                ' Decryption runs only when DataIsEncrypted is set. DataIsEncoded then chooses
                ' DecodeAndDecrypt over EnDeCrypt, and the same key is used for all eight fields.
                If dataManager.DataIsEncrypted Then
                    If dataManager.DataIsEncoded Then
                        hostIp = QuickQuote.Encryption.DecodeAndDecrypt(hostIp, decodedAuthKey)
                        hostPath = QuickQuote.Encryption.DecodeAndDecrypt(hostPath, decodedAuthKey)
                        hostUserId = QuickQuote.Encryption.DecodeAndDecrypt(hostUserId, decodedAuthKey)
                        hostPassword = QuickQuote.Encryption.DecodeAndDecrypt(hostPassword, decodedAuthKey)
                        sftpHostIP = QuickQuote.Encryption.DecodeAndDecrypt(sftpHostIP, decodedAuthKey)
                        sftpHostPath = QuickQuote.Encryption.DecodeAndDecrypt(sftpHostPath, decodedAuthKey)
                        sftpUserName = QuickQuote.Encryption.DecodeAndDecrypt(sftpUserName, decodedAuthKey)
                        sftpPassword = QuickQuote.Encryption.DecodeAndDecrypt(sftpPassword, decodedAuthKey)
                    Else
                        hostIp = QuickQuote.Encryption.EnDeCrypt(hostIp, decodedAuthKey)
                        hostPath = QuickQuote.Encryption.EnDeCrypt(hostPath, decodedAuthKey)
                        hostUserId = QuickQuote.Encryption.EnDeCrypt(hostUserId, decodedAuthKey)
                        hostPassword = QuickQuote.Encryption.EnDeCrypt(hostPassword, decodedAuthKey)
                        sftpHostIP = QuickQuote.Encryption.EnDeCrypt(sftpHostIP, decodedAuthKey)
                        sftpHostPath = QuickQuote.Encryption.EnDeCrypt(sftpHostPath, decodedAuthKey)
                        sftpUserName = QuickQuote.Encryption.EnDeCrypt(sftpUserName, decodedAuthKey)
                        sftpPassword = QuickQuote.Encryption.EnDeCrypt(sftpPassword, decodedAuthKey)
                    End If
                End If

                ' Normalisation has to follow decryption, because on encrypted data the raw field
                ' is ciphertext. Example: "in\orders\" becomes "in/orders". Only one trailing
                ' slash is removed, so "a//" becomes "a/".
                If Not String.IsNullOrEmpty(hostPath) Then
                    hostPath = hostPath.Replace("\"c, "/"c)
                    If hostPath.EndsWith("/") Then
                        hostPath = Left(hostPath, Len(hostPath) - 1)
                    End If
                End If
                If Not String.IsNullOrEmpty(sftpHostPath) Then
                    sftpHostPath = sftpHostPath.Replace("\"c, "/"c)
                    If sftpHostPath.EndsWith("/") Then
                        sftpHostPath = Left(sftpHostPath, Len(sftpHostPath) - 1)
                    End If
                End If

                ' Add keys the item by its Description (see GetKeyForItem). A second record with
                ' the same Description makes KeyedCollection throw ArgumentException, which aborts
                ' the whole constructor through the rethrow below.
                Add(New Entity(
                    entityData.AddDescriptionPrefix,
                    entityData.Address1,
                    entityData.Address2,
                    entityData.City,
                    entityData.ConvertToEntityId,
                    entityData.Country,
                    entityData.Description,
                    entityData.EntityId,
                    hostIp,
                    hostOrderStatusPath,
                    hostPassword,
                    hostPath,
                    hostUserId,
                    entityData.IsEnabled,
                    entityData.SalesSupportEmail,
                    entityData.SalesSupportFax,
                    entityData.SalesSupportPhone,
                    entityData.State,
                    entityData.WarehouseCode,
                    entityData.PostalCode,
                    entityData.GenerateSystemDescription,
                    entityData.PadAttributeString,
                    entityData.SweepType,
                    entityData.SweepAfterEndProcessing,
                    entityData.AssignDefault,
                    entityData.UseSystemBookcodes,
                    entityData.UseTwoPassPricing,
                    entityData.SFTPHostKey,
                    sftpHostIP,
                    sftpUserName,
                    sftpPassword,
                    sftpOrderStatusPath,
                    sftpHostPath))

            Catch ex As Exception
                ' Rethrows unchanged, so one failing record stops construction, and no partly
                ' built collection is returned to the caller.
                Throw

            End Try

        Next

    End Sub

#End Region

#Region " IEntityCollection Implementation "

    Private ReadOnly Property IEntityCollection_Count() As Integer Implements Interfaces.CatalogManager.IEntityCollection.Count
        Get
            Return Count
        End Get
    End Property

    Private ReadOnly Property IEntityCollection_Item(ByVal index As Integer) As Interfaces.CatalogManager.IEntity Implements Interfaces.CatalogManager.IEntityCollection.Item
        Get

            ' An out-of-range index counts as a miss and returns Nothing instead of throwing,
            ' unlike the base indexer.
            If index >= 0 AndAlso index < Count Then
                CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.Entities, CachePerformanceCounterManager.CacheActionType.Hit)
                Return Item(index)
            End If

            CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.Entities, CachePerformanceCounterManager.CacheActionType.Miss)
            Return Nothing

        End Get
    End Property

    ''' <summary>
    ''' Shadows the base key indexer. It first tries an exact match on the Description key, then a
    ''' case-insensitive scan comparing the key with each EntityID. Example: Description "Main" and
    ''' EntityID "E1" are found by "Main" (hit) and by "e1" (scan hit), while "main" reaches the
    ''' scan and only matches if some EntityID equals it.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal key As String) As Entity

        Get

            Try

                Dim foundEntity As Entity = Nothing

                ' The Nothing check must come first, because KeyedCollection.Contains throws
                ' ArgumentNullException on a null key.
                If key IsNot Nothing AndAlso Contains(key) Then
                    CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.Entities, CachePerformanceCounterManager.CacheActionType.Hit)
                    foundEntity = MyBase.Item(key)
                Else
                    ' The linear scan runs only on a Description miss. The first entity in
                    ' insertion order whose EntityID matches wins.
                    For Each o As Entity In Me
                        If StrComp(key, o.EntityID, CompareMethod.Text) = 0 Then
                            foundEntity = o
                            CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.Entities, CachePerformanceCounterManager.CacheActionType.Hit)
                            Exit For
                        End If
                    Next
                End If

                ' At most one counter is recorded per call: a hit from either path, or this miss.
                If foundEntity Is Nothing Then
                    CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.Entities, CachePerformanceCounterManager.CacheActionType.Miss)
                End If

                Return foundEntity

            Catch ex As Exception
                m_logger.ErrorException("key=" & key, ex)
                Throw

            End Try

        End Get

    End Property

    Private ReadOnly Property IEntityCollection_Item(ByVal key As String) As Interfaces.CatalogManager.IEntity Implements Interfaces.CatalogManager.IEntityCollection.Item

        Get

            Try

                ' Delegates to the shadowing indexer, so interface callers get the same
                ' Description-then-EntityID fallback and the same counters.
                Return Item(key)

            Catch ex As Exception
                m_logger.ErrorException("key=" & key, ex)
                Throw

            End Try

        End Get

    End Property

    Private Function IEntityCollection_GetEnumerator() As System.Collections.Generic.IEnumerator(Of Interfaces.CatalogManager.IEntity) Implements System.Collections.Generic.IEnumerable(Of Interfaces.CatalogManager.IEntity).GetEnumerator
        ' The base enumerator yields Entity, and it is returned as IEnumerator(Of IEntity) through
        ' the interface's generic covariance.
        Return (GetEnumerator())
    End Function

    ''' <summary>
    ''' Uses the same two-step match as Item but records no cache counters. A Nothing key makes
    ''' Contains throw, and that exception is logged and rethrown.
    ''' </summary>
    Public Overloads Function ContainsKey(ByVal key As String) As Boolean Implements Interfaces.CatalogManager.IEntityCollection.ContainsKey

        Try

            If Contains(key) Then
                Return True

            Else
                For Each o As Entity In Me
                    If StrComp(key, o.EntityID, CompareMethod.Text) = 0 Then
                        Return True
                    End If
                Next
                Return False
            End If

        Catch ex As Exception
            m_logger.ErrorException("key=" & key, ex)
            Throw

        End Try

    End Function

    Private Function IEntityCollection_ContainsValue(ByVal value As Interfaces.CatalogManager.IEntity) As Boolean Implements Interfaces.CatalogManager.IEntityCollection.ContainsValue

        Try

            ' Implementations of IEntity other than Entity cannot be in this collection, so they
            ' return False without a search.
            Dim tmpValue As Entity = TryCast(value, Entity)

            If tmpValue Is Nothing Then
                Return False
            Else
                Return Contains(tmpValue)
            End If

        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred.", ex)
            Throw

        End Try

    End Function

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Entities are keyed by Description, not EntityID, which is why the EntityID lookups above
    ''' need a linear scan.
    ''' </summary>
    Protected Overrides Function GetKeyForItem(ByVal item As Entity) As String

        Return item.Description

    End Function

#End Region

End Class
