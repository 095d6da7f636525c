/*
 * Stand-in for the CANCOMM driver (cancomm.dll), the CAN card and the cryostat's CANopen nodes.
 * The real card and driver can't be had here; this library exports the QD_ functions that the
 * program declares in class CANCOMM and simulates the nodes' object dictionaries.
 *
 * At QD_InitBoard it reads the file named by the environment variable CANCOMM_NODES, one object a
 * line: "node index subindex type value", index in hex (e.g. "2 0x6066 2 f32 11.8"), type u8, s32
 * or f32; # starts a comment. A node is present when the file names it. Every write and state
 * command prints one line on stderr.
 *
 * Build: gcc -shared -fPIC -o libcancomm.so cancomm.c -lpthread
 */
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define MAX_OBJECTS 256
#define NO_OBJECT 0x06020000

struct object {
    int node, index, subindex, length;
    char type[4];
    unsigned char data[256];
};

static struct object objects[MAX_OBJECTS];
static int object_count;
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

static int node_present(int node)
{
    int i;
    for (i = 0; i < object_count; i++)
        if (objects[i].node == node)
            return 1;
    return 0;
}

static struct object *find(int node, int index, int subindex)
{
    int i;
    for (i = 0; i < object_count; i++)
        if (objects[i].node == node && objects[i].index == index && objects[i].subindex == subindex)
            return &objects[i];
    return NULL;
}

/* Puts the value text into the object's bytes, laid out as the type gives. */
static void set_value(struct object *o, const char *text)
{
    if (strcmp(o->type, "f32") == 0) {
        float f = strtof(text, NULL);
        o->length = 4;
        memcpy(o->data, &f, 4);
    } else if (strcmp(o->type, "s32") == 0) {
        int v = (int)strtol(text, NULL, 0);
        o->length = 4;
        memcpy(o->data, &v, 4);
    } else {
        o->length = 1;
        o->data[0] = (unsigned char)strtoul(text, NULL, 0);
    }
}

/* Prints the object's value as its type gives, or its bytes in hex when the length differs. */
static void print_value(const struct object *o)
{
    int i;
    if (strcmp(o->type, "f32") == 0 && o->length == 4) {
        float f;
        memcpy(&f, o->data, 4);
        fprintf(stderr, "%g", f);
    } else if (strcmp(o->type, "s32") == 0 && o->length == 4) {
        int v;
        memcpy(&v, o->data, 4);
        fprintf(stderr, "%d", v);
    } else if (strcmp(o->type, "u8") == 0 && o->length == 1) {
        fprintf(stderr, "%u", o->data[0]);
    } else {
        for (i = 0; i < o->length; i++)
            fprintf(stderr, "%s%02x", i ? " " : "0x", o->data[i]);
    }
}

static void put_abort(unsigned char *abort, unsigned int code)
{
    memcpy(abort, &code, 4);
}

int QD_InitBoard(short *board, int p1, int p2, int p3, int p4)
{
    const char *name = getenv("CANCOMM_NODES");
    char line[256], value[64];
    FILE *file;
    struct object o;

    *board = 1;
    pthread_mutex_lock(&lock);
    object_count = 0;
    file = name ? fopen(name, "r") : NULL;
    if (!file) {
        fprintf(stderr, "cancomm stand-in: no nodes (CANCOMM_NODES=%s)\n", name ? name : "");
    } else {
        while (fgets(line, sizeof line, file) && object_count < MAX_OBJECTS) {
            char *hash = strchr(line, '#');
            if (hash)
                *hash = 0;
            memset(&o, 0, sizeof o);
            if (sscanf(line, "%d %x %d %3s %63s", &o.node, &o.index, &o.subindex, o.type, value) != 5)
                continue;
            set_value(&o, value);
            objects[object_count++] = o;
        }
        fclose(file);
    }
    pthread_mutex_unlock(&lock);
    return 0;
}

int QD_InitInterface(short board, int p1, int p2)
{
    return 0;
}

static int present_or_error(int node)
{
    int present;
    pthread_mutex_lock(&lock);
    present = node_present(node);
    pthread_mutex_unlock(&lock);
    return present ? 0 : 1;
}

int QD_AddNode(short board, int node, int p1, int p2, int p3, int p4)
{
    return present_or_error(node);
}

int QD_SearchNode(short board, int node)
{
    return present_or_error(node);
}

int QD_ReadSDO(short board, int node, unsigned char sdo, unsigned short index, unsigned short subindex,
               int *length, unsigned char *data, unsigned char *abort)
{
    struct object *o;
    int result = 0;

    pthread_mutex_lock(&lock);
    o = find(node, index, subindex);
    if (o) {
        memcpy(data, o->data, o->length);
        *length = o->length;
        put_abort(abort, 0);
    } else {
        *length = 0;
        put_abort(abort, NO_OBJECT);
        result = NO_OBJECT;
    }
    pthread_mutex_unlock(&lock);
    return result;
}

int QD_WriteSDO(short board, int node, unsigned char sdo, int index, int subindex,
                int length, const unsigned char *data, unsigned char *abort)
{
    struct object *o;
    int result = 0;

    pthread_mutex_lock(&lock);
    o = find(node, index, subindex);
    fprintf(stderr, "QD_WriteSDO node %d index 0x%04x sub %d: ", node, index, subindex);
    if (o) {
        memcpy(o->data, data, length);
        o->length = length;
        print_value(o);
        fprintf(stderr, "\n");
        put_abort(abort, 0);
    } else {
        fprintf(stderr, "no such object\n");
        put_abort(abort, NO_OBJECT);
        result = NO_OBJECT;
    }
    pthread_mutex_unlock(&lock);
    return result;
}

int QD_SetOperational(short board, int node)
{
    fprintf(stderr, "QD_SetOperational node %d\n", node);
    return present_or_error(node);
}

int QD_SetPreOperational(short board, int node)
{
    fprintf(stderr, "QD_SetPreOperational node %d\n", node);
    return present_or_error(node);
}
