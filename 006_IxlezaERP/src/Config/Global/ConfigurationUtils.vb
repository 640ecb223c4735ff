' Marks configuration groups as changed in the database and lets readers ask whether their copy is
' out of date. ResetConfigurationCache stamps GLOBAL_Configuration_LastUpdateInfo with the
' server's GETDATE() for one ConfigurationID. HasBeenResetedSince compares that stamp with the
' caller's load time, so a reader can reload when a reset happened after it last loaded. Both
' methods log failures instead of throwing.
Imports Ixleza.ElvaLia

Namespace Config.Global
  Public Class ConfigurationUtils

    ''' <summary>
    ''' Inserts the row on the first reset and updates it on later ones, keyed by the enum's integer
    ''' value. Errors are logged and swallowed, so a failed reset leaves readers on their old data.
    ''' </summary>
    Public Shared Sub ResetConfigurationCache(ConfigurationID As ConfigurationID)
      Try
        Using cmd As New ElvaLia.SQLClient.SQLCommand
          cmd.CommandText = $" 
	DECLARE @ConfigurationID INT = {CInt(ConfigurationID)} 
	
	IF NOT EXISTS (SELECT * from GLOBAL_Configuration_LastUpdateInfo WITH (NOLOCK) WHERE ID = @ConfigurationID) 
		BEGIN 
			INSERT INTO GLOBAL_Configuration_LastUpdateInfo (ID, LastChangeDate) SELECT @ConfigurationID, GETDATE() 
		END 
	ELSE 
		BEGIN 
			UPDATE GLOBAL_Configuration_LastUpdateInfo SET LastChangeDate = GETDATE() WHERE ID = @ConfigurationID 
		End "
          cmd.ExecuteNonQuery(3)
        End Using
      Catch ex As Exception
        Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod())
      End Try
    End Sub

    ''' <summary>
    ''' Returns True when LastLoaded is Nothing, which is DateTime.MinValue and so means never
    ''' loaded. Returns False when no row exists or on error. Otherwise it returns whether
    ''' LastChangeDate is strictly later than LastLoaded: a reset stamped after the load makes the
    ''' query select 1, which gives True.
    ''' </summary>
    Public Shared Function HasBeenResetedSince(ConfigurationID As ConfigurationID, LastLoaded As DateTime) As Boolean
      Try

        If LastLoaded = Nothing Then Return True

        Using cmd As New ElvaLia.SQLClient.SQLCommand
          cmd.CommandText = $" 
	DECLARE @ConfigurationID INT = {CInt(ConfigurationID)} 
	
	IF NOT EXISTS (SELECT * from GLOBAL_Configuration_LastUpdateInfo WITH (NOLOCK) WHERE ID = @ConfigurationID) 
		BEGIN 
			SELECT 0 
		END 
	ELSE 
		BEGIN 
			SELECT		CASE WHEN LastChangeDate > {cmd.AddParameter("LastLoaded", SqlDbType.DateTime, LastLoaded)} THEN 1 ELSE 0 END  
			FROM		GLOBAL_Configuration_LastUpdateInfo WITH (NOLOCK) 
			WHERE		ID = @ConfigurationID 
		END "
          Return cmd.ExecuteScalar(3).ToString.ToInt32 = 1
        End Using

      Catch ex As Exception
        Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        Return False
      End Try
    End Function

    Public Enum ConfigurationID As Integer
      EshopV8 = 1
      EshopV9B2B = 2
      EshopV9B2C = 3
      WarehouseWebService = 4
    End Enum

  End Class
End Namespace
