Imports MySqlConnector
Imports System.Data.Common
Imports System.Data.SqlClient

Partial Module bd

#Region "Usuario"

    ''' <summary>
    ''' Método que añade una o varias inserciones y modificaciones a la base de datos para cada usuario. Las inserciones y modificaciones
    ''' se separan por el carácter de salto de línea.
    ''' </summary>
    ''' <param name="base_datos">Abierta o cerrada</param>
    ''' <param name="consulta_inserciones_usuarios">Valor del tipo String con la/s consulta/s de usuario a actualizar junto a sus valores.
    ''' La última inserción debe acabar en ";" aunque sean varias líneas.
    ''' </param>
    ''' <returns>Un valor de la estructura <see cref="valores_devueltos_funcion_bd"/></returns>
    ''' <remarks>Excepciones capturadas</remarks>
    Public Async Function add_inserciones_modificaciones_usuarios_bd(base_datos As Object, consulta_inserciones_usuarios As String) As Task(Of valores_devueltos_funcion_bd)

        ' MyDBMS is read again on every call, so one base_datos object only fits while the
        ' configured engine stays the same.
        Select Case MyDBMS

            Case tipo_DBMS.MySQL
                ' base_datos must already be the object type for the configured engine. Any other
                ' non-null type makes CType throw InvalidCastException before the engine routine
                ' runs, so the error reaches the caller through the returned task and not in the
                ' result.
                Return Await add_batch_modificaciones_usuarios_bd_MySQL(CType(base_datos, BaseDatos_MySQL), consulta_inserciones_usuarios).ConfigureAwait(False)
            Case tipo_DBMS.SQLServer
                Return Await add_batch_modificaciones_usuarios_bd_SQLServer(CType(base_datos, BaseDatos_SQLServer), consulta_inserciones_usuarios).ConfigureAwait(False)
            Case tipo_DBMS.SQLite
                Return Await add_batch_modificaciones_usuarios_bd_SQLite(CType(base_datos, BaseDatos_SQLite), consulta_inserciones_usuarios).ConfigureAwait(False)
            Case Else
                ' An unrecognised engine raises no exception. The caller gets its own base_datos
                ' back unchanged with acceso_bd_correcto False, so it must check that flag.
                Return New valores_devueltos_funcion_bd With {.base_datos = base_datos, .hay_resultados = False, .acceso_bd_correcto = False}
        End Select

    End Function
#End Region

#Region "Estaciones"

    ''' <summary>
    ''' Método que añade una o varias inserciones y modificaciones a la base de datos para todas las estaciones. Las inserciones y modificaciones
    ''' se separan por el carácter de salto de línea.
    ''' </summary>
    ''' <param name="base_datos">Abierta o cerrada</param>
    ''' <param name="consulta_inserciones_estaciones">Valor del tipo String con la/s consulta/s de estaciones a actualizar junto a sus valores.
    ''' La última inserción debe acabar en ";" aunque sean varias líneas.
    ''' </param>
    ''' <returns>Un valor de la estructura <see cref="valores_devueltos_funcion_bd"/></returns>
    ''' <remarks>Excepciones capturadas</remarks>
    Public Async Function add_inserciones_modificaciones_estaciones_bd(base_datos As Object, consulta_inserciones_estaciones As String) As Task(Of valores_devueltos_funcion_bd)

        Select Case MyDBMS

            Case tipo_DBMS.MySQL
                ' The same casting rule applies as for users. The query text is passed on
                ' unchanged, with no check here for the final ";".
                Return Await add_batch_modificaciones_estaciones_bd_MySQL(CType(base_datos, BaseDatos_MySQL), consulta_inserciones_estaciones).ConfigureAwait(False)
            Case tipo_DBMS.SQLServer
                Return Await add_batch_modificaciones_estaciones_bd_SQLServer(CType(base_datos, BaseDatos_SQLServer), consulta_inserciones_estaciones).ConfigureAwait(False)
            Case tipo_DBMS.SQLite
                Return Await add_batch_modificaciones_estaciones_bd_SQLite(CType(base_datos, BaseDatos_SQLite), consulta_inserciones_estaciones).ConfigureAwait(False)
            Case Else
                ' This is the same failure result as for an unknown engine with users.
                Return New valores_devueltos_funcion_bd With {.base_datos = base_datos, .hay_resultados = False, .acceso_bd_correcto = False}
        End Select

    End Function
#End Region

#Region "Sms_Desconocidos"

    ''' <summary>
    ''' Genérica que añade a la Base de datos un sms desconocido
    ''' </summary>
    ''' <param name="base_datos">Valor Object con el apuntador a la bd a usar (Puede estar abierta o cerrada, se controla).</param>
    ''' <param name="texto_sms">Valor del tipo String con el texto del sms a almacenar.</param>
    ''' <param name="fecha">Valor del tipo Date con la fecha del sms a almacenar.</param>
    ''' <param name="numero_telefono">Valor del tipo String con el número de telefono que envia el Sms.</param>
    ''' <returns>Un valor de la estructura <see cref="valores_devueltos_funcion_bd"/></returns>
    ''' <remarks>Excepciones capturadas</remarks>
    Public Async Function add_sms_desconocido_bd(base_datos As Object, texto_sms As String, fecha As Date, numero_telefono As String) As Task(Of valores_devueltos_funcion_bd)

        Select Case MyDBMS

            Case tipo_DBMS.MySQL
                ' The same casting rule applies. The message text, date and number are passed on
                ' as received, with no check here for Nothing or empty text.
                Return Await add_sms_desconocido_bd_MySQL(CType(base_datos, BaseDatos_MySQL), texto_sms, fecha, numero_telefono).ConfigureAwait(False)
            Case tipo_DBMS.SQLServer
                Return Await add_sms_desconocido_bd_SQLServer(CType(base_datos, BaseDatos_SQLServer), texto_sms, fecha, numero_telefono).ConfigureAwait(False)
            Case tipo_DBMS.SQLite
                Return Await add_sms_desconocido_bd_SQLite(CType(base_datos, BaseDatos_SQLite), texto_sms, fecha, numero_telefono).ConfigureAwait(False)
            Case Else
                ' This is the same failure result as for an unknown engine with users.
                Return New valores_devueltos_funcion_bd With {.base_datos = base_datos, .hay_resultados = False, .acceso_bd_correcto = False}
        End Select

    End Function

#End Region

End Module
