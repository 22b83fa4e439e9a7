/*
 * Stand-in for the desktop's "open" that Windows' shell gives Process.Start, for Mono 6.8 on
 * Linux. PCSpeedDialer 2005 hands web addresses, folders, documents and mailto: links to
 * Process.Start; this Mono build never falls back to xdg-open (the fallback is dead code there),
 * so each fails with "Cannot find the specified file" or "Access denied".
 *
 * A Mono profiler module, built as libmono-profiler-xdgopen.so and loaded with
 * MONO_ENV_OPTIONS=--profile=xdgopen (the module on LD_LIBRARY_PATH). When System.dll loads, it
 * puts a wrapper in place of the runtime's internal call Process::ShellExecuteEx_internal. The
 * wrapper calls the original first, so executables start as before; when that fails with file
 * not found, path not found or access denied and the target is a URI or an existing file or
 * folder (backslashes read as slashes, as MONO_IOMAP does), it calls the original again with xdg-open and the quoted target (plus the caller's
 * arguments), then puts the caller's values back.
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>

typedef struct MonoObject MonoObject;
typedef struct MonoImage MonoImage;
typedef struct MonoClass MonoClass;
typedef struct MonoMethod MonoMethod;
typedef struct MonoClassField MonoClassField;
typedef struct MonoString MonoString;
typedef struct MonoDomain MonoDomain;
typedef struct MonoProfiler MonoProfiler;
typedef struct MonoProfilerDesc *MonoProfilerHandle;

MonoProfilerHandle mono_profiler_create(MonoProfiler *prof);
void mono_profiler_set_image_loaded_callback(MonoProfilerHandle handle, void (*cb)(MonoProfiler *, MonoImage *));
const char *mono_image_get_name(MonoImage *image);
MonoClass *mono_class_from_name(MonoImage *image, const char *name_space, const char *name);
MonoMethod *mono_class_get_method_from_name(MonoClass *klass, const char *name, int param_count);
MonoClassField *mono_class_get_field_from_name(MonoClass *klass, const char *name);
void *mono_lookup_internal_call(MonoMethod *method);
void mono_dangerous_add_raw_internal_call(const char *name, const void *method);
void mono_field_get_value(MonoObject *obj, MonoClassField *field, void *value);
void mono_field_set_value(MonoObject *obj, MonoClassField *field, void *value);
MonoString *mono_string_new(MonoDomain *domain, const char *text);
char *mono_string_to_utf8(MonoString *string);
MonoDomain *mono_domain_get(void);
void mono_free(void *ptr);

/* The runtime's ProcInfo: the process handle, then the pid, which holds minus the error code
 * on failure. */
struct proc_info { void *process_handle; int pid; };

#define ERROR_FILE_NOT_FOUND 2
#define ERROR_PATH_NOT_FOUND 3
#define ERROR_ACCESS_DENIED 5

/* The runtime's own entry takes the start info as a handle (a slot that holds the object) and
 * an error record; the entry put in its place gets the object itself. */
static unsigned char (*shell_execute_handle)(MonoObject **start_info, struct proc_info *info, void *error);

static unsigned char shell_execute(MonoObject *start_info, struct proc_info *info)
{
	void *error[16] = { 0 };
	return shell_execute_handle(&start_info, info, error);
}

static MonoClassField *file_name_field, *arguments_field;

/* A URI has a scheme of two or more letters, so "C:\x" is no URI. */
static int is_uri(const char *target)
{
	const char *c = target;
	if (!isalpha((unsigned char)*c))
		return 0;
	while (isalnum((unsigned char)*c) || *c == '+' || *c == '-' || *c == '.')
		c++;
	return *c == ':' && c - target >= 2;
}

static unsigned char open_with_desktop(MonoObject *start_info, struct proc_info *info)
{
	unsigned char started = shell_execute(start_info, info);
	int error = -info->pid;
	if (started || (error != ERROR_FILE_NOT_FOUND && error != ERROR_PATH_NOT_FOUND && error != ERROR_ACCESS_DENIED))
		return started;

	MonoString *file_name = NULL, *arguments = NULL;
	struct stat st;
	mono_field_get_value(start_info, file_name_field, &file_name);
	mono_field_get_value(start_info, arguments_field, &arguments);
	if (!file_name)
		return started;
	char *target = mono_string_to_utf8(file_name);
	char *extra = arguments ? mono_string_to_utf8(arguments) : NULL;
	if (!is_uri(target))
		for (char *c = target; *c; c++)
			if (*c == '\\')
				*c = '/';
	if (is_uri(target) || stat(target, &st) == 0) {
		size_t size = strlen(target) + (extra ? strlen(extra) : 0) + 4;
		char *line = malloc(size);
		snprintf(line, size, "\"%s\"%s%s", target, extra && *extra ? " " : "", extra ? extra : "");
		mono_field_set_value(start_info, file_name_field, mono_string_new(mono_domain_get(), "xdg-open"));
		mono_field_set_value(start_info, arguments_field, mono_string_new(mono_domain_get(), line));
		started = shell_execute(start_info, info);
		mono_field_set_value(start_info, file_name_field, file_name);
		mono_field_set_value(start_info, arguments_field, arguments);
		free(line);
	}
	mono_free(target);
	if (extra)
		mono_free(extra);
	return started;
}

static void image_loaded(MonoProfiler *prof, MonoImage *image)
{
	(void)prof;
	if (shell_execute_handle || strcmp(mono_image_get_name(image), "System") != 0)
		return;
	MonoClass *process = mono_class_from_name(image, "System.Diagnostics", "Process");
	MonoClass *start_info = mono_class_from_name(image, "System.Diagnostics", "ProcessStartInfo");
	MonoMethod *method = process ? mono_class_get_method_from_name(process, "ShellExecuteEx_internal", 2) : NULL;
	if (!method || !start_info)
		return;
	file_name_field = mono_class_get_field_from_name(start_info, "fileName");
	arguments_field = mono_class_get_field_from_name(start_info, "arguments");
	shell_execute_handle = (unsigned char (*)(MonoObject **, struct proc_info *, void *))mono_lookup_internal_call(method);
	if (shell_execute_handle && file_name_field && arguments_field)
		mono_dangerous_add_raw_internal_call("System.Diagnostics.Process::ShellExecuteEx_internal", (const void *)open_with_desktop);
}

void mono_profiler_init_xdgopen(const char *desc)
{
	(void)desc;
	mono_profiler_set_image_loaded_callback(mono_profiler_create(NULL), image_loaded);
}
