/*
 * Stand-in de kernel32 (Windows) para Mono en Linux: solo las dos funciones de archivos INI que
 * llaman los programas (DorriRex ConfigIni, IxmeRex ClsDocIni): GetPrivateProfileStringA y
 * WritePrivateProfileStringA, sobre el formato INI ([Seccion], Llave=Valor; secciones y llaves sin
 * distinguir mayúsculas). Las rutas con '\' se leen como '/'. Se carga con <dllmap> en el .config
 * del ensamblado que declara las funciones. Se compila con stubs/kernel32/build.sh.
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

static char *ruta_unix(const char *archivo)
{
    char *r = strdup(archivo ? archivo : "");
    for (char *p = r; *p; p++)
        if (*p == '\\') *p = '/';
    return r;
}

static char *leer_todo(const char *archivo, size_t *largo)
{
    char *ruta = ruta_unix(archivo);
    FILE *f = fopen(ruta, "rb");
    free(ruta);
    *largo = 0;
    if (!f) return NULL;
    size_t cap = 4096, n = 0, k;
    char *buf = malloc(cap + 1);
    while ((k = fread(buf + n, 1, cap - n, f)) > 0) {
        n += k;
        if (n == cap) { cap *= 2; buf = realloc(buf, cap + 1); }
    }
    fclose(f);
    buf[n] = 0;
    *largo = n;
    return buf;
}

static void recortar(const char **ini, const char **fin)
{
    while (*ini < *fin && isspace((unsigned char)**ini)) (*ini)++;
    while (*fin > *ini && isspace((unsigned char)(*fin)[-1])) (*fin)--;
}

static int igual(const char *a, size_t na, const char *b)
{
    return b && strlen(b) == na && strncasecmp(a, b, na) == 0;
}

/* Recorre las líneas; devuelve por sección/llave las posiciones de cada línea. */
typedef struct {
    const char *linea, *fin_linea;   /* línea completa, sin el salto */
    const char *sig;                 /* comienzo de la línea siguiente */
    int es_seccion;
    const char *nombre, *fin_nombre; /* nombre de sección o llave */
    const char *valor, *fin_valor;   /* valor de la llave */
} Linea;

static int siguiente_linea(const char **p, const char *fin, Linea *l)
{
    if (*p >= fin) return 0;
    l->linea = *p;
    const char *e = memchr(*p, '\n', fin - *p);
    l->fin_linea = e ? e : fin;
    l->sig = e ? e + 1 : fin;
    *p = l->sig;
    const char *a = l->linea, *b = l->fin_linea;
    recortar(&a, &b);
    l->es_seccion = 0;
    l->nombre = l->fin_nombre = l->valor = l->fin_valor = NULL;
    if (a < b && *a == '[') {
        const char *c = memchr(a, ']', b - a);
        if (c) {
            l->es_seccion = 1;
            l->nombre = a + 1; l->fin_nombre = c;
            recortar(&l->nombre, &l->fin_nombre);
        }
    } else if (a < b && *a != ';') {
        const char *q = memchr(a, '=', b - a);
        if (q) {
            l->nombre = a; l->fin_nombre = q;
            recortar(&l->nombre, &l->fin_nombre);
            l->valor = q + 1; l->fin_valor = b;
            recortar(&l->valor, &l->fin_valor);
            /* Como Windows: un valor entre comillas se entrega sin ellas. */
            if (l->fin_valor - l->valor >= 2 && (*l->valor == '"' || *l->valor == '\'') && l->fin_valor[-1] == *l->valor) {
                l->valor++; l->fin_valor--;
            }
        }
    }
    return 1;
}

static unsigned copiar(char *dest, unsigned tam, const char *src, size_t n)
{
    if (!dest || tam == 0) return 0;
    if (n > tam - 1) n = tam - 1;
    memcpy(dest, src, n);
    dest[n] = 0;
    return (unsigned)n;
}

unsigned GetPrivateProfileStringA(const char *seccion, const char *llave, const char *por_defecto,
                                  char *resultado, unsigned tam, const char *archivo)
{
    size_t largo;
    char *txt = leer_todo(archivo, &largo);
    const char *p = txt, *fin = txt ? txt + largo : NULL;
    Linea l;
    int dentro = 0;
    unsigned n = 0;

    if (!seccion || !llave) {
        /* Lista de nombres (secciones o llaves de la sección), separados por '\0' y terminada en doble '\0'. */
        if (resultado && tam > 1) {
            while (txt && siguiente_linea(&p, fin, &l)) {
                const char *nom = NULL, *fn = NULL;
                if (l.es_seccion) {
                    dentro = seccion && igual(l.nombre, l.fin_nombre - l.nombre, seccion);
                    if (!seccion) { nom = l.nombre; fn = l.fin_nombre; }
                } else if (seccion && dentro && l.nombre) { nom = l.nombre; fn = l.fin_nombre; }
                if (nom) {
                    size_t k = fn - nom;
                    if (n + k + 2 > tam) break;
                    memcpy(resultado + n, nom, k);
                    n += k;
                    resultado[n++] = 0;
                }
            }
            resultado[n] = 0;
        }
        free(txt);
        return n;
    }

    while (txt && siguiente_linea(&p, fin, &l)) {
        if (l.es_seccion) {
            dentro = igual(l.nombre, l.fin_nombre - l.nombre, seccion);
        } else if (dentro && l.nombre && igual(l.nombre, l.fin_nombre - l.nombre, llave)) {
            n = copiar(resultado, tam, l.valor, l.fin_valor - l.valor);
            free(txt);
            return n;
        }
    }
    free(txt);
    por_defecto = por_defecto ? por_defecto : "";
    return copiar(resultado, tam, por_defecto, strlen(por_defecto));
}

int WritePrivateProfileStringA(const char *seccion, const char *llave, const char *valor, const char *archivo)
{
    if (!seccion) return 0;
    size_t largo;
    char *txt = leer_todo(archivo, &largo);
    const char *p = txt, *fin = txt ? txt + largo : NULL;
    char *ruta = ruta_unix(archivo);
    FILE *f = fopen(ruta, "wb");
    free(ruta);
    if (!f) { free(txt); return 0; }

    Linea l;
    int dentro = 0, hecho = 0;
    while (txt && siguiente_linea(&p, fin, &l)) {
        if (l.es_seccion) {
            if (dentro && !hecho && llave && valor) {
                /* La llave no estaba: se agrega al final de la sección. */
                fprintf(f, "%s=%s\n", llave, valor);
                hecho = 1;
            }
            dentro = igual(l.nombre, l.fin_nombre - l.nombre, seccion);
            if (dentro && !llave) continue;          /* llave NULL: se borra la sección entera */
        } else if (dentro && !llave) {
            continue;
        } else if (dentro && l.nombre && igual(l.nombre, l.fin_nombre - l.nombre, llave)) {
            if (valor && !hecho) fprintf(f, "%.*s=%s\n", (int)(l.fin_nombre - l.nombre), l.nombre, valor);   /* valor NULL: se borra la llave */
            hecho = 1;
            continue;
        }
        fwrite(l.linea, 1, l.sig - l.linea, f);
        if (l.sig == fin && l.fin_linea == fin && l.fin_linea > l.linea) fputc('\n', f);
    }
    if (llave && valor && !hecho) {
        if (!dentro) fprintf(f, "[%s]\n", seccion);   /* la sección no existía */
        fprintf(f, "%s=%s\n", llave, valor);
    }
    fclose(f);
    free(txt);
    return 1;
}
