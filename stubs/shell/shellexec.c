/* Stand-in for the Windows shell's "open" (ShellExecute) of a URL or a folder, preloaded into Mono
 * by m3-env. Mono 6.8's Process.Start(url) finds xdg-open on PATH but then gives up without
 * running it; it only runs a program found on PATH under the URL's own name, and it "runs" a
 * folder or a document (a file that is not executable, such as a download) as a program. So a URL
 * asked for in stubs/bin is made to appear there, and the run of such a URL, folder or document
 * becomes a run of xdg-open, the shell's and browser's stand-in, with it. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>
#include <unistd.h>

/* A URL looked for as stubs/bin/<url>: the path M3_SHELL_DIR/<scheme>:/... */
static int is_url(const char *path)
{
	const char *dir = getenv("M3_SHELL_DIR");
	size_t n = dir ? strlen(dir) : 0;
	return n && strncmp(path, dir, n) == 0 && path[n] == '/' && strstr(path + n + 1, ":/");
}

/* Mono asks whether a document may be run before it runs it; the answer is yes, so the shell
 * stand-in gets it. Only Mono is answered so. */
static int is_document(const char *path, int mode)
{
	struct stat st;
	return (mode & X_OK) && strcmp(program_invocation_short_name, "mono") == 0 &&
	       stat(path, &st) == 0 && S_ISREG(st.st_mode) && !(st.st_mode & 0111);
}

int access(const char *path, int mode)
{
	int (*real)(const char *, int) = (int (*)(const char *, int))dlsym(RTLD_NEXT, "access");
	return is_url(path) || is_document(path, mode) ? 0 : real(path, mode);
}

int stat(const char *path, struct stat *st)
{
	int (*real)(const char *, struct stat *) = (int (*)(const char *, struct stat *))dlsym(RTLD_NEXT, "stat");
	if (!is_url(path))
		return real(path, st);
	memset(st, 0, sizeof *st);
	st->st_mode = S_IFREG | 0755;
	return 0;
}

int execve(const char *path, char *const argv[], char *const envp[])
{
	int (*real)(const char *, char *const[], char *const[]) =
		(int (*)(const char *, char *const[], char *const[]))dlsym(RTLD_NEXT, "execve");
	struct stat st;
	int url = is_url(path);
	if (url || (stat(path, &st) == 0 && (S_ISDIR(st.st_mode) || !(st.st_mode & 0111)))) {
		/* A downloaded program (a .exe the download left without the executable bit) is run as
		 * Windows' shell runs it, with sh as the other .exe stand-ins run. */
		size_t len = strlen(path);
		if (!url && S_ISREG(st.st_mode) && len > 4 && strcasecmp(path + len - 4, ".exe") == 0) {
			int argc = 0;
			while (argv[argc])
				argc++;
			char *args[argc + 2];
			args[0] = "/bin/sh";
			args[1] = (char *)path;
			for (int i = 1; i <= argc; i++)
				args[i + 1] = argv[i];
			return real("/bin/sh", args, envp);
		}
		static char opener[4096];
		const char *dir = getenv("M3_SHELL_DIR");
		strcat(strcpy(opener, dir ? dir : "/usr/bin"), "/xdg-open");
		char *const args[] = { opener, (char *)(url ? path + strlen(dir) + 1 : path), NULL };
		return real(opener, args, envp);
	}
	return real(path, argv, envp);
}
