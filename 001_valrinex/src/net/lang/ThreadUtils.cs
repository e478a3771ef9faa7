/*
 * Static wait, notify and notifyAll helpers that take a lock object; their bodies are empty, so
 * each call returns at once.
 */
namespace net.lang {
public class ThreadUtils {
public static void wait(object obj) {
}
public static void notify(object obj) {
}
public static void notifyAll(object obj) {
}
}
}
