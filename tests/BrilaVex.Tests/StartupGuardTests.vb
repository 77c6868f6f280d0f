Imports System.IO
Imports System.Threading
Imports BrilaVex
Imports Xunit

''' <summary>
''' Each fact drives one startup guard directly: the named single-instance lock, the updater's lock
''' file, and the installation identity file.
''' </summary>
Public Class StartupGuardTests

    <Fact>
    Public Sub SingleInstance_SecondAcquireFromSameFolder_IsRefused()
        ' The folder is never created, because only its path feeds the lock name. The random
        ' suffix keeps other runs from sharing the same lock.
        Dim folder = Path.Combine(Path.GetTempPath(), "BrilaVexTests-" & Guid.NewGuid().ToString("N"))
        ' The lambda returns Nothing for every path. The refusal below holds only if TryAcquire
        ' builds this same name from an upper-cased, forward-slash spelling of the path.
        Dim lockName = FenvodexSingleInstanceGuard.BuildLockName(folder & "\BrilaVex.exe", Function(p) Nothing)
        Using held As New ManualResetEventSlim(), release As New ManualResetEventSlim()
            ' 第一個執行個體（另一執行緒）持有同資料夾的鎖
            Dim first As New Thread(Sub()
                                        ' Passing initiallyOwned True makes this other thread the
                                        ' owner, so the test thread's acquire meets a lock that it
                                        ' does not hold.
                                        Using m As New Mutex(True, lockName)
                                            held.Set()
                                            release.Wait()
                                            ' ReleaseMutex must run on the owning thread, so it
                                            ' stays here and is not moved into the Finally.
                                            m.ReleaseMutex()
                                        End Using
                                    End Sub)
            first.Start()
            ' Without this wait, TryAcquire could run before the mutex exists and succeed.
            held.Wait()
            Try
                ' 同資料夾，大小寫與斜線不同
                Assert.False(FenvodexSingleInstanceGuard.TryAcquire(folder.ToUpperInvariant().Replace("\", "/") & "/BrilaVex.exe", New String() {}))
            Finally
                ' Release must be set before Join, because the thread is blocked on release and
                ' Join would otherwise never return.
                release.Set()
                first.Join()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub UpdateLock_HeldByUpdater_IsActive()
        ' This folder has to exist, since the lock file is created inside it.
        Dim folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "BrilaVexTests-" & Guid.NewGuid().ToString("N"))).FullName
        ' CreateNew with FileShare.None keeps the file open exclusively while Inspect runs. After
        ' the Using block the file is still on disk but no longer open.
        Using updaterLock As New FileStream(Path.Combine(folder, "ElvaLia.lock"), FileMode.CreateNew, FileAccess.ReadWrite, FileShare.None)
            Assert.Equal(ElvaLiaStartupLockState.Active, ElvaLiaStartupLockGuard.Inspect(folder))
        End Using
        ' 更新器已結束：殘留的鎖被移除
        Assert.Equal(ElvaLiaStartupLockState.StaleRemoved, ElvaLiaStartupLockGuard.Inspect(folder))
    End Sub

    <Fact>
    Public Sub InstallationIdentity_CreatedThenLoaded()
        Dim created = FenvodexHostInstallationIdentityStore.Initialize()
        Dim identityPath = Path.Combine(created.StorageDirectory, "FenvoDexInstallation.json")

        ' Loading with the key returned by Initialize must give back the same Id. Any other key
        ' must give Nothing.
        Dim loaded = FenvodexHostInstallationIdentityStore.TryLoad(identityPath, created.InstallationKey)

        Assert.Equal(created.Id, loaded.Id)
        Assert.Null(FenvodexHostInstallationIdentityStore.TryLoad(identityPath, "another-installation"))
    End Sub
End Class
