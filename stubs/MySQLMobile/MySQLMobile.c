/* Stand-in for the native MySQLMobile.dll that MySQLMobileNET.DllWrapper calls through DllImport,
 * which can't be had here. Built as libMySQLMobile.so, it exports the same twelve functions and
 * does their work over MariaDB Connector/C against a real MySQL or MariaDB server. */
#include <stdio.h>
#include <string.h>
#include <mysql.h>
#include <errmsg.h>

#define MESSAGE_SIZE 1024       /* the library's error, message and field name buffers */
#define FIELD_PARAM_FIELD 5
#define STUB_ERROR (-1)         /* code of the errors that this library raises itself */

static MYSQL *connection;
static MYSQL_RES *result;       /* result set of the last statement, or NULL */
static int compression;
static int last_code;
static char last_error[MESSAGE_SIZE];
static char server_message[MESSAGE_SIZE];

static int fail(int code, const char *text)
{
    last_code = code;
    snprintf(last_error, sizeof last_error, "%s", text);
    return code;
}

static int fail_mysql(MYSQL *mysql)
{
    int code = (int)mysql_errno(mysql);

    if (code < CR_MIN_ERROR || code > CR_MAX_ERROR)
        snprintf(server_message, sizeof server_message, "%s", mysql_error(mysql));
    return fail(code, mysql_error(mysql));
}

static void free_result(void)
{
    if (result)
        mysql_free_result(result);
    result = NULL;
}

void mysql_enable_compression(int enable)
{
    compression = enable;
}

int mysql_disconnect(void)
{
    if (!connection)
        return fail(STUB_ERROR, "Not connected to a server.");
    free_result();
    mysql_close(connection);
    connection = NULL;
    return 0;
}

int mysql_connect_DOTNET(const char *host, int port, const char *user, const char *password)
{
    unsigned int protocol = MYSQL_PROTOCOL_TCP;
    MYSQL *mysql;

    if (connection)
        mysql_disconnect();
    mysql = mysql_init(NULL);
    if (!mysql)
        return fail(CR_OUT_OF_MEMORY, "Out of memory.");
    mysql_optionsv(mysql, MYSQL_OPT_PROTOCOL, &protocol);
    if (compression)
        mysql_optionsv(mysql, MYSQL_OPT_COMPRESS, NULL);
    if (!mysql_real_connect(mysql, host, user, password, NULL, (unsigned int)port, NULL, 0)) {
        int code = fail_mysql(mysql);
        mysql_close(mysql);
        return code;
    }
    connection = mysql;
    return 0;
}

void mysql_get_last_error(int code, char *text)
{
    if (code == last_code)
        snprintf(text, MESSAGE_SIZE, "%s", last_error);
    else
        snprintf(text, MESSAGE_SIZE, "Unknown error %d.", code);
}

int mysql_get_last_insert_id(void)
{
    return connection ? (int)mysql_insert_id(connection) : 0;
}

int mysql_select_db_DOTNET(const char *name)
{
    if (!connection)
        return fail(STUB_ERROR, "Not connected to a server.");
    return mysql_select_db(connection, name) ? fail_mysql(connection) : 0;
}

int mysql_execute_query_DOTNET(const char *sql)
{
    if (!connection)
        return fail(STUB_ERROR, "Not connected to a server.");
    free_result();
    if (mysql_real_query(connection, sql, strlen(sql)))
        return fail_mysql(connection);
    result = mysql_store_result(connection);
    if (!result && mysql_field_count(connection))
        return fail_mysql(connection);
    return 0;
}

void mysql_get_last_servermessage(char *text)
{
    snprintf(text, MESSAGE_SIZE, "%s", server_message);
}

int mysql_get_fieldcount(void)
{
    return result ? (int)mysql_num_fields(result) : 0;
}

int mysql_get_rowcount(void)
{
    return result ? (int)mysql_num_rows(result) : 0;
}

int mysql_get_field(char *text, int *status, int param, int index)
{
    if (param != FIELD_PARAM_FIELD)
        return *status = fail(STUB_ERROR, "Only FIELD_PARAM_FIELD is supported.");
    if (index < 0 || index >= mysql_get_fieldcount())
        return *status = fail(STUB_ERROR, "There is no field at this index.");
    snprintf(text, MESSAGE_SIZE, "%s", mysql_fetch_field_direct(result, (unsigned int)index)->name);
    return *status = 0;
}

/* The caller's buffer must hold the cell and its terminating zero: its size is not passed. */
int mysql_get_data(char *data, int row, int column)
{
    MYSQL_ROW cells;
    unsigned long *lengths;

    if (row < 0 || row >= mysql_get_rowcount() || column < 0 || column >= mysql_get_fieldcount())
        return fail(STUB_ERROR, "There is no data at this row and column.");
    mysql_data_seek(result, (unsigned long long)row);
    cells = mysql_fetch_row(result);
    lengths = mysql_fetch_lengths(result);
    if (cells[column])
        memcpy(data, cells[column], lengths[column]);
    data[cells[column] ? lengths[column] : 0] = '\0';
    return 0;
}
